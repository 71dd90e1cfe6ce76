IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spRegisterGetList') DROP PROCEDURE dbo.spRegisterGetList
GO
-- Register entries by client, job and type (empty or "%" matches all; values are LIKE patterns),
-- and, when @RegisterDate is given, on that day only.
CREATE PROCEDURE dbo.spRegisterGetList @ClientCode varchar(10) = '', @JobNum varchar(15) = '',
 @RegisterType varchar(20) = '', @RegisterDate datetime = NULL
AS
SELECT dteRegisterDate AS ListDate, FromName, strRegisterType AS RegisterType, strJobReference AS JobNum,
 strClientCode AS ClientCode, PlanNo AS PlanNumber, strRe AS Description
FROM dbo.tblRegister
WHERE (ISNULL(@ClientCode, '') = '' OR strClientCode LIKE @ClientCode)
 AND (ISNULL(@JobNum, '') = '' OR strJobReference LIKE @JobNum)
 AND (ISNULL(@RegisterType, '') = '' OR strRegisterType LIKE @RegisterType)
 AND (@RegisterDate IS NULL OR CONVERT(date, dteRegisterDate) = CONVERT(date, @RegisterDate))
ORDER BY dteRegisterDate DESC
GO
