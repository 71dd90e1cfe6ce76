IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spJobGetRegisterList') DROP PROCEDURE dbo.spJobGetRegisterList
GO
CREATE PROCEDURE dbo.spJobGetRegisterList @JobNumber varchar(15)
AS
SELECT Counter AS RegisterId, dteRegisterDate AS RegDate, strRegisterType AS Type, strRe AS Subject, strFrom AS [From]
FROM dbo.tblRegister WHERE strJobReference = @JobNumber
ORDER BY dteRegisterDate DESC
GO
