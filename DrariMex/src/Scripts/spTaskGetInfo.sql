IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTaskGetInfo') DROP PROCEDURE dbo.spTaskGetInfo
GO
CREATE PROCEDURE dbo.spTaskGetInfo @JobNo varchar(15), @TaskCode varchar(20)
AS
SELECT TaskCode, [Job Number] AS JobNo, EmpCode, strTaskName AS TaskDesc FROM dbo.tblJobsNotes
WHERE [Job Number] = @JobNo AND TaskCode = @TaskCode
GO
