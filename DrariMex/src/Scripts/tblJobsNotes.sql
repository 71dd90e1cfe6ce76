-- Job tasks: task codes per job, with the employee a task is assigned to.
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblJobsNotes')
CREATE TABLE dbo.tblJobsNotes (
 [Task No] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Job Number] varchar(15) NOT NULL,
 TaskCode varchar(20) NOT NULL, strTaskName varchar(255) NULL, EmpCode varchar(10) NULL)
GO
