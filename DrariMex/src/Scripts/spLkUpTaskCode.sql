IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpTaskCode') DROP PROCEDURE dbo.spLkUpTaskCode
GO
-- The tasks of one job; with @EmpCode only those assigned to that employee.
CREATE PROCEDURE dbo.spLkUpTaskCode @JobNo varchar(15), @EmpCode varchar(10) = NULL
AS
SELECT TaskCode, [Job Number] AS JobNo, EmpCode, strTaskName AS TaskDesc FROM dbo.tblJobsNotes
WHERE [Job Number] = @JobNo AND (@EmpCode IS NULL OR EmpCode = @EmpCode)
ORDER BY TaskCode
GO
