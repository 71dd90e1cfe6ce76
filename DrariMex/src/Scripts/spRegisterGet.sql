IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spRegisterGet') DROP PROCEDURE dbo.spRegisterGet
GO
-- Register (diary) entries: To is the employee notified, Subject the entry's "re".
CREATE PROCEDURE dbo.spRegisterGet @RegisterId int
AS
SELECT Counter AS RegisterId, strRegisterType AS Type, strRegisterStatus AS Status, dteRegisterDate AS RegDate,
 strFrom AS [From], FromName, EmpNotify AS [To], ToName, Details, strJobReference AS JobRef, FileNo,
 strClientCode AS ClientCode, EnteredBy, strRe AS Subject, PlanNo
FROM dbo.tblRegister WHERE Counter = @RegisterId
GO
