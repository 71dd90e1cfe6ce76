-- Jobs: what spJobGet, spJobGetList, spLkUpJobList and the email notifier read.
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblJobs')
CREATE TABLE dbo.tblJobs (
 [Job Number] varchar(15) NOT NULL PRIMARY KEY, JobType varchar(20) NULL, txtJobName varchar(100) NULL,
 [Job Description] varchar(255) NULL, [Job Date] datetime NULL, StartDate datetime NULL,
 ExpectedEndDate datetime NULL, EndDate datetime NULL, [Work Status] varchar(20) NULL, Closed bit NULL,
 NewTimesheets bit NULL, TaskRequired int NULL, Client varchar(10) NULL, FileNumber varchar(30) NULL,
 ClientReference varchar(50) NULL, BillingType varchar(20) NULL, InstrPersonNo int NULL,
 BillingContactNo int NULL, BillingAddrNo int NULL, [Job Captain] int NULL, [Sub Captain] varchar(10) NULL,
 [Street Number] varchar(20) NULL, Lot varchar(20) NULL, [Street Name] varchar(100) NULL,
 Locality varchar(50) NULL, PostCode varchar(10) NULL, strJobState varchar(20) NULL, Country varchar(50) NULL,
 DP varchar(30) NULL, Referring varchar(100) NULL, LocalGovernment varchar(50) NULL, Parish varchar(50) NULL,
 County varchar(50) NULL, SpecialDetails varchar(1000) NULL, QoutedAmnt money NULL, EstCost money NULL,
 EstHours int NULL, CapitalValue money NULL, Units int NULL, LoadingDiscount decimal(9,4) NULL,
 curJobWIPAdjustment money NULL, DefCBCode varchar(10) NULL, UseCBCode bit NULL, DefaultWorkType varchar(10) NULL,
 GLAccount varchar(20) NULL, QuoteTaxType varchar(10) NULL, ChargeOverrideType varchar(20) NULL,
 OverridesSchedule varchar(20) NULL, IsArchive bit NULL, IsRetrieve bit NULL, PhotoImg tinyint NULL,
 PhotoCaption varchar(100) NULL, UserField1 varchar(100) NULL, UserField2 varchar(100) NULL, UserField3 varchar(100) NULL, UserField4 varchar(100) NULL, UserField5 varchar(100) NULL, UserField6 varchar(100) NULL, UserField7 varchar(100) NULL, UserField8 varchar(100) NULL, UserField9 varchar(100) NULL, UserField10 varchar(100) NULL, UserField11 varchar(100) NULL, UserField12 varchar(100) NULL, UserField13 varchar(100) NULL, UserField14 varchar(100) NULL, UserField15 varchar(100) NULL, UserField16 varchar(100) NULL, UserField17 varchar(100) NULL, UserField18 varchar(100) NULL, UserField19 varchar(100) NULL, UserField20 varchar(100) NULL,
 UserField21 datetime NULL, UserField22 datetime NULL, UserField23 datetime NULL, UserField24 datetime NULL, UserField25 datetime NULL)
GO
