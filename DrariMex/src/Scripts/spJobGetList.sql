IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spJobGetList') DROP PROCEDURE dbo.spJobGetList
GO
-- Job search: text filters are LIKE patterns, date filters are inclusive bounds; NULL skips a filter.
CREATE PROCEDURE dbo.spJobGetList @ClientName varchar(100) = NULL, @JobNumber varchar(15) = NULL,
 @JobType varchar(20) = NULL, @JobName varchar(100) = NULL, @Description varchar(255) = NULL,
 @WorkStatus varchar(20) = NULL, @FromJobDate datetime = NULL, @ToJobDate datetime = NULL,
 @FromStartDate datetime = NULL, @ToStartDate datetime = NULL, @FromExpectedEndDate datetime = NULL,
 @ToExpectedEndDate datetime = NULL, @Address varchar(255) = NULL, @JobCaptain varchar(10) = NULL,
 @SubCaptain varchar(10) = NULL
AS
SELECT j.[Job Number] AS JobNumber, j.JobType, j.txtJobName AS JobName, j.[Job Description] AS Description,
 j.[Work Status] AS WorkStatus, j.[Job Date] AS JobDate, j.StartDate, j.EndDate, j.ExpectedEndDate,
 ISNULL(j.[Street Number] + ' ', '') + ISNULL(j.[Street Name], '') AS Address, jc.[Employee Code] AS JobCaptain,
 j.[Sub Captain] AS SubCaptain, j.QoutedAmnt, j.Locality, j.Client AS ClientCode, c.[Company Name] AS ClientName
FROM dbo.tblJobs j
 LEFT JOIN dbo.tblClients c ON c.[Client Code] = j.Client
 LEFT JOIN dbo.tblEmployees jc ON jc.EmpID = j.[Job Captain]
WHERE (@ClientName IS NULL OR c.[Company Name] LIKE @ClientName)
 AND (@JobNumber IS NULL OR j.[Job Number] LIKE @JobNumber)
 AND (@JobType IS NULL OR j.JobType LIKE @JobType)
 AND (@JobName IS NULL OR j.txtJobName LIKE @JobName)
 AND (@Description IS NULL OR j.[Job Description] LIKE @Description)
 AND (@WorkStatus IS NULL OR j.[Work Status] LIKE @WorkStatus)
 AND (@FromJobDate IS NULL OR j.[Job Date] >= @FromJobDate) AND (@ToJobDate IS NULL OR j.[Job Date] <= @ToJobDate)
 AND (@FromStartDate IS NULL OR j.StartDate >= @FromStartDate) AND (@ToStartDate IS NULL OR j.StartDate <= @ToStartDate)
 AND (@FromExpectedEndDate IS NULL OR j.ExpectedEndDate >= @FromExpectedEndDate)
 AND (@ToExpectedEndDate IS NULL OR j.ExpectedEndDate <= @ToExpectedEndDate)
 AND (@Address IS NULL OR ISNULL(j.[Street Number] + ' ', '') + ISNULL(j.[Street Name], '') LIKE @Address)
 AND (@JobCaptain IS NULL OR jc.[Employee Code] LIKE @JobCaptain)
 AND (@SubCaptain IS NULL OR j.[Sub Captain] LIKE @SubCaptain)
ORDER BY j.[Job Number]
GO
