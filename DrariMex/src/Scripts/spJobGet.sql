IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spJobGet') DROP PROCEDURE dbo.spJobGet
GO
-- One job with its client, contacts, captains and cost/billing code.
CREATE PROCEDURE dbo.spJobGet @jobNumber varchar(15)
AS
SELECT j.[Job Number] AS JobNumber, j.JobType, j.txtJobName AS JobName, j.[Job Description] AS Description,
 j.[Job Date] AS Jobdate, j.StartDate, j.ExpectedEndDate, j.EndDate, j.[Work Status] AS WorkStatus, j.Closed,
 j.NewTimesheets, j.TaskRequired, j.FileNumber, j.BillingType, j.Client AS ClientCode, c.[Company Name] AS ClientName,
 c.[Company Name] AS ClientInfo, j.ClientReference, CAST(j.InstrPersonNo AS decimal(18,0)) AS InstrPersonNo,
 ip.GivenName + ' ' + ip.Surname AS InstrPerson, j.BillingContactNo, bc.GivenName + ' ' + bc.Surname AS BillingContact,
 j.BillingAddrNo, j.[Job Captain] AS JobCaptain, jc.[First Name] + ' ' + jc.Surname AS FullCaptainName,
 j.[Sub Captain] AS SubCaptain, sc.[First Name] + ' ' + sc.Surname AS FullSubCaptainName,
 j.[Street Number] AS StreetNumber, j.Lot, j.[Street Name] AS StreetName, j.Locality, j.PostCode, j.strJobState,
 j.Country, j.DP, j.Referring, j.LocalGovernment, j.Parish, j.County, j.SpecialDetails, j.QoutedAmnt, j.EstCost,
 j.EstHours, j.CapitalValue, j.Units, j.LoadingDiscount, j.curJobWIPAdjustment, j.DefCBCode AS CBCode, cb.CBDesc,
 j.GLAccount, j.QuoteTaxType, j.ChargeOverrideType, j.OverridesSchedule, j.IsArchive, j.IsRetrieve, j.PhotoImg,
 j.PhotoCaption, j.UserField1, j.UserField2, j.UserField3, j.UserField4, j.UserField5, j.UserField6, j.UserField7, j.UserField8, j.UserField9, j.UserField10, 
 j.UserField11, j.UserField12, j.UserField13, j.UserField14, j.UserField15, j.UserField16, j.UserField17, j.UserField18, j.UserField19, j.UserField20, 
 j.UserField21, j.UserField22, j.UserField23, j.UserField24, j.UserField25
FROM dbo.tblJobs j
 LEFT JOIN dbo.tblClients c ON c.[Client Code] = j.Client
 LEFT JOIN dbo.tblContacts ip ON ip.ContactID = j.InstrPersonNo
 LEFT JOIN dbo.tblContacts bc ON bc.ContactID = j.BillingContactNo
 LEFT JOIN dbo.tblEmployees jc ON jc.EmpID = j.[Job Captain]
 LEFT JOIN dbo.tblEmployees sc ON sc.[Employee Code] = j.[Sub Captain]
 LEFT JOIN dbo.tlkpCBCodes cb ON cb.CBCode = j.DefCBCode
WHERE j.[Job Number] = @jobNumber
GO
