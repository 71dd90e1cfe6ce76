IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpEmployee') DROP PROCEDURE dbo.spLkUpEmployee
GO
CREATE PROCEDURE dbo.spLkUpEmployee
AS
SELECT [Employee Code] AS EmpCode, [First Name] + ' ' + Surname AS FullName FROM dbo.tblEmployees
WHERE ISNULL(Inactive, 0) = 0
ORDER BY Surname, [First Name]
GO
