IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpRegJobList') DROP PROCEDURE dbo.spLkUpRegJobList
GO
-- Jobs a register entry can refer to: every job, or only one client's when @ClientCode is given.
CREATE PROCEDURE dbo.spLkUpRegJobList @ClientCode varchar(10) = NULL
AS
SELECT [Job Number] AS JobNumber, [Job Description] AS Description, Client AS ClientCode FROM dbo.tblJobs
WHERE (ISNULL(@ClientCode, '') = '' OR Client = @ClientCode)
ORDER BY [Job Number]
GO
