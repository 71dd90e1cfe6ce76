IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spEmployeeGet') DROP PROCEDURE dbo.spEmployeeGet
GO
CREATE PROCEDURE dbo.spEmployeeGet @empCode varchar(10)
AS
SELECT [Employee Code] AS EmpCode, [First Name] AS FirstName, Surname, DefCBCode, Salary, SalaryUnits
FROM dbo.tblEmployees WHERE [Employee Code] = @empCode
GO
