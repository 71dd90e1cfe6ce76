IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimesheetGetList') DROP PROCEDURE dbo.spTimesheetGetList
GO
-- An employee's timesheet lines between two days (both included), optionally for one job;
-- disbursements only with @IncDisb = 1.
CREATE PROCEDURE dbo.spTimesheetGetList @StartDate datetime, @EndDate datetime, @JobNumber varchar(15) = NULL,
 @EmpCode varchar(10), @IncDisb bit = 1
AS
SELECT t.[Timesheet Number], t.[Date], t.Status, j.[Work Status] AS [Job Status Description], t.[Work Description],
 t.[Employee Code], t.[Job Number], j.[Job Description], t.[Work Type], w.[Work Type Description] AS WorkTypeDesc,
 t.txtUnit AS Unit, t.tmeStart, t.tmeEnd, t.[Hours Worked], t.bolDisbursement
FROM dbo.tblTimesheets t
 LEFT JOIN dbo.tlkpWorkTypes w ON w.[Work Type Code] = t.[Work Type]
 LEFT JOIN dbo.tblJobs j ON j.[Job Number] = t.[Job Number]
WHERE t.[Employee Code] = @EmpCode AND CONVERT(date, t.[Date]) >= CONVERT(date, @StartDate)
 AND CONVERT(date, t.[Date]) <= CONVERT(date, @EndDate)
 AND (ISNULL(@JobNumber, '') = '' OR t.[Job Number] = @JobNumber)
 AND (@IncDisb = 1 OR ISNULL(t.bolDisbursement, 0) = 0)
ORDER BY t.[Date], t.tmeStart
GO
