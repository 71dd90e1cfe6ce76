IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpJobList') DROP PROCEDURE dbo.spLkUpJobList
GO
-- Open jobs for the timesheet; with @jobLimitedToAssigned = 1 only those @empCode captains, with
-- @clientName (a LIKE pattern) only those of clients of that name.
CREATE PROCEDURE dbo.spLkUpJobList @empCode varchar(10) = NULL, @jobLimitedToAssigned bit = 0, @clientName varchar(100) = NULL
AS
SELECT j.[Job Number] AS JobNumber, j.[Job Date] AS JobDate, j.[Job Description] AS Description, j.FileNumber,
 j.[Work Status] AS WorkStatus, j.Closed, j.NewTimesheets, j.BillingType, j.StartDate, j.ExpectedEndDate, j.EndDate,
 j.Client AS ClientCode, c.[Company Name] AS ClientFullName, j.InstrPersonNo,
 ip.GivenName + ' ' + ip.Surname AS InstrPerson, j.BillingContactNo, bc.GivenName + ' ' + bc.Surname AS BillingContact,
 j.BillingAddrNo, RTRIM(ISNULL(ba.Address + ' ', '') + ISNULL(ba.Suburb + ' ', '') + ISNULL(ba.State + ' ', '') + ISNULL(ba.PostCode, '')) AS BillingAddress,
 j.DP, j.ClientReference,
 j.DefCBCode, cb.CBDesc, j.[Street Number] AS StreetNumber, j.Lot, j.[Street Name] AS StreetName, j.Locality,
 j.PostCode, j.strJobState, j.Country, j.LoadingDiscount, j.Referring, j.LocalGovernment, j.Parish, j.County, j.SpecialDetails,
 jc.[Employee Code] AS JobCaptain, jc.[First Name] AS JobCaptainFirstName, jc.Surname AS JobCaptainSurname,
 j.[Sub Captain] AS SubCaptain, sc.[First Name] AS SubCaptainFirstName, sc.Surname AS SubCaptainSurname,
 j.EstHours, j.EstCost, j.CapitalValue, j.Units, j.QoutedAmnt,
 j.GLAccount, j.QuoteTaxType, j.ChargeOverrideType, j.OverridesSchedule, j.UseCBCode, j.DefaultWorkType
FROM dbo.tblJobs j
 LEFT JOIN dbo.tblClients c ON c.[Client Code] = j.Client
 LEFT JOIN dbo.tblContacts ip ON ip.ContactID = j.InstrPersonNo
 LEFT JOIN dbo.tblContacts bc ON bc.ContactID = j.BillingContactNo
 LEFT JOIN dbo.tblContacts ba ON ba.ContactID = j.BillingAddrNo
 LEFT JOIN dbo.tblEmployees jc ON jc.EmpID = j.[Job Captain]
 LEFT JOIN dbo.tblEmployees sc ON sc.[Employee Code] = j.[Sub Captain]
 LEFT JOIN dbo.tlkpCBCodes cb ON cb.CBCode = j.DefCBCode
WHERE ISNULL(j.Closed, 0) = 0
 AND (@jobLimitedToAssigned = 0 OR jc.[Employee Code] = @empCode OR j.[Sub Captain] = @empCode)
 AND (@clientName IS NULL OR c.[Company Name] LIKE @clientName)
ORDER BY j.[Job Number]
GO
