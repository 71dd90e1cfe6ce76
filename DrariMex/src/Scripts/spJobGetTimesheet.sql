IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spJobGetTimesheet') DROP PROCEDURE dbo.spJobGetTimesheet
GO
-- A job's timesheet lines with their cost and charge; InvoiceNumber 0 or NULL is work in progress.
CREATE PROCEDURE dbo.spJobGetTimesheet @jobNumber varchar(15)
AS
SELECT [Job Number] AS JobNumber, [Employee Code] AS EmpCode, [Work Type] AS WorkTypeCode, txtUnit AS Unit, CBCode,
 [Work Description] AS Description, TaskCode, [Date], [Hours Worked] AS Quantity, [Cost Rate] AS CostRate, Cost,
 [Charge Rate] AS ChargeRate, Charge, [Invoice Number] AS InvoiceNumber, [Timesheet Number] AS TimesheetNumber
FROM dbo.tblTimesheets WHERE [Job Number] = @jobNumber
ORDER BY [Date], tmeStart
GO
