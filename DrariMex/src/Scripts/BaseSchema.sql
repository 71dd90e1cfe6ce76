-- Base schema: the tables and procedures the suite reads that no queued script of ScriptManager
-- creates. Run it before ScriptManager.Run; it can be run again without losing data.
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblEmployees')
CREATE TABLE dbo.tblEmployees (
 EmpID int IDENTITY(1,1) NOT NULL, [Employee Code] varchar(10) NOT NULL PRIMARY KEY,
 strPassword varchar(50) NULL, [First Name] varchar(50) NULL, Surname varchar(50) NULL, Inactive bit NULL,
 strEmployeeEMail varchar(100) NULL, strGroupRole varchar(20) NULL, DefCBCode varchar(10) NULL,
 Salary money NULL, SalaryUnits smallint NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblClients')
CREATE TABLE dbo.tblClients (
 [Client Code] varchar(10) NOT NULL PRIMARY KEY, [Company Name] varchar(100) NULL, AcctLinkKey varchar(20) NULL,
 LastUpdated datetime NULL, InActive bit NULL, IsCompany bit NULL, IndGivenName varchar(50) NULL,
 IndSurname varchar(50) NULL, Relationship varchar(50) NULL, ClientType varchar(50) NULL, Phone varchar(30) NULL,
 Fax varchar(30) NULL, Mobile varchar(30) NULL, Email varchar(100) NULL, Website varchar(100) NULL,
 OfficeAddress varchar(255) NULL, OfficeSuburb varchar(50) NULL, OfficeState varchar(20) NULL,
 OfficePostCode varchar(10) NULL, OfficeCountry varchar(50) NULL, PostalName varchar(50) NULL,
 PostalSurname varchar(50) NULL, PostalAddress varchar(255) NULL, PostalSuburb varchar(50) NULL,
 PostalState varchar(20) NULL, PostalPostCode varchar(10) NULL, PostalCountry varchar(50) NULL,
 LumpSumExcess money NULL, LoadingDiscount decimal(9,4) NULL, PaymentTerms varchar(50) NULL,
 Comments varchar(1000) NULL, Keywords varchar(255) NULL, ABN varchar(20) NULL, UserField1 varchar(100) NULL, UserField2 varchar(100) NULL, UserField3 varchar(100) NULL, UserField4 varchar(100) NULL, UserField5 varchar(100) NULL, UserField6 varchar(100) NULL, UserField7 varchar(100) NULL, UserField8 varchar(100) NULL, UserField9 varchar(100) NULL, UserField10 varchar(100) NULL,
 UserField11 bit NULL, UserField12 bit NULL, UserField13 bit NULL, UserField14 bit NULL, UserField15 bit NULL, UserField16 bit NULL, UserField17 bit NULL, UserField18 bit NULL, UserField19 bit NULL, UserField20 bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblContacts')
CREATE TABLE dbo.tblContacts (
 ContactID int IDENTITY(1,1) NOT NULL PRIMARY KEY, ClientId varchar(10) NULL, IsMainContact bit NULL,
 Salutation varchar(20) NULL, GivenName varchar(50) NULL, Surname varchar(50) NULL, JobTitle varchar(50) NULL,
 Department varchar(50) NULL, Address varchar(255) NULL, Suburb varchar(50) NULL, State varchar(20) NULL,
 PostCode varchar(10) NULL, Country varchar(50) NULL, PostalAddress varchar(255) NULL,
 PostalSuburb varchar(50) NULL, PostalState varchar(20) NULL, PostalPostCode varchar(10) NULL,
 PostalCountry varchar(50) NULL, Phone varchar(30) NULL, Fax varchar(30) NULL, Mobile varchar(30) NULL,
 Email varchar(100) NULL, UserField1 varchar(100) NULL, UserField2 varchar(100) NULL, UserField3 varchar(100) NULL, UserField4 varchar(100) NULL, UserField5 varchar(100) NULL, UserField6 varchar(100) NULL, UserField7 varchar(100) NULL, UserField8 varchar(100) NULL, UserField9 varchar(100) NULL, UserField10 varchar(100) NULL, Comments varchar(1000) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblInvoices')
CREATE TABLE dbo.tblInvoices (
 InvoiceRef varchar(20) NOT NULL PRIMARY KEY, ClientCode varchar(10) NOT NULL, InvDate datetime NULL,
 InvAmnt money NULL, Receipts money NULL, ProductivityAmnt money NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblRegister')
CREATE TABLE dbo.tblRegister (
 Counter int IDENTITY(1,1) NOT NULL PRIMARY KEY, strRegisterType varchar(20) NULL,
 strRegisterStatus varchar(20) NULL, dteRegisterDate datetime NULL, strFrom varchar(50) NULL,
 FromName varchar(100) NULL, EmpNotify varchar(10) NULL, ToName varchar(100) NULL, Details text NULL,
 strJobReference varchar(15) NULL, FileNo varchar(30) NULL, strClientCode varchar(10) NULL,
 EnteredBy varchar(10) NULL, strRe varchar(255) NULL, PlanNo varchar(30) NULL, strNotifyStatus varchar(20) NULL,
 RmndDueDay int NULL, RmndDueHour int NULL, RmndDueMin int NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblTimesheets')
CREATE TABLE dbo.tblTimesheets (
 [Timesheet Number] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Employee Code] varchar(10) NOT NULL,
 [Date] datetime NULL, Status varchar(10) NULL, [Work Description] varchar(255) NULL,
 [Job Number] varchar(15) NULL, [Job Description] varchar(255) NULL, [Work Type] varchar(10) NULL,
 tmeStart datetime NULL, tmeEnd datetime NULL, [Hours Worked] real NULL, bolDisbursement bit NULL,
 bolNonChargeable bit NULL, txtUnit varchar(10) NULL, CBCode varchar(10) NULL, TaskType varchar(10) NULL,
 TaskCode varchar(20) NULL, Factor real NULL, [Cost Rate] money NULL, Cost money NULL,
 [Charge Rate] money NULL, Charge money NULL, [Invoice Number] int NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpDiaryStatus')
CREATE TABLE dbo.tlkpDiaryStatus (Status varchar(20) NOT NULL PRIMARY KEY, [Status Description] varchar(50) NULL, Notify bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpRegisterTypes')
CREATE TABLE dbo.tlkpRegisterTypes (RegisterType varchar(20) NOT NULL PRIMARY KEY)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpCBCodes')
CREATE TABLE dbo.tlkpCBCodes (CBCode varchar(10) NOT NULL PRIMARY KEY, CBDesc varchar(50) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpClientRelations')
CREATE TABLE dbo.tlkpClientRelations (Description varchar(50) NOT NULL PRIMARY KEY, Sort smallint NULL, [Current] bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpClientTypes')
CREATE TABLE dbo.tlkpClientTypes (Description varchar(50) NOT NULL PRIMARY KEY, Sort smallint NULL, [Current] bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpPayTypes')
CREATE TABLE dbo.tlkpPayTypes (
 PayTypeKey int IDENTITY(1,1) NOT NULL PRIMARY KEY, PayTypeCode varchar(10) NOT NULL,
 PayTypeExportCode varchar(20) NULL, PayTypeDesc varchar(50) NULL, [Current] bit NULL, Sort int NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tlkpTaskTypes')
CREATE TABLE dbo.tlkpTaskTypes (TaskCode varchar(10) NOT NULL PRIMARY KEY, TaskDesc varchar(50) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblEquipment')
CREATE TABLE dbo.tblEquipment (EquipCode varchar(10) NOT NULL PRIMARY KEY, EquipDesc varchar(50) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'zstblFieldAttributes')
CREATE TABLE dbo.zstblFieldAttributes (FieldName varchar(50) NOT NULL, Attribute varchar(50) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'zstblSetupEx')
CREATE TABLE dbo.zstblSetupEx (KeyField varchar(100) NOT NULL PRIMARY KEY, KeyValue varchar(255) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'zstblCustomFields')
CREATE TABLE dbo.zstblCustomFields (strDisipline varchar(50) NULL, strFieldName varchar(50) NULL, strNewFieldName varchar(50) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblNotifyGroups')
CREATE TABLE dbo.tblNotifyGroups (GroupCode varchar(10) NOT NULL PRIMARY KEY)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblEmployeesGroups')
CREATE TABLE dbo.tblEmployeesGroups (EmpCode varchar(10) NOT NULL, GroupCode varchar(10) NOT NULL, strGroupRole varchar(20) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblNotifyGroupsRole')
CREATE TABLE dbo.tblNotifyGroupsRole (strGroupRole varchar(20) NOT NULL PRIMARY KEY, bolNotifyIfNoneAccepted bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblNotifyActionTaken')
CREATE TABLE dbo.tblNotifyActionTaken (lngRegId int NOT NULL, strEmpCode varchar(10) NOT NULL, strNotifyType varchar(20) NULL, bolCurrent bit NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblCrewSchedules')
CREATE TABLE dbo.tblCrewSchedules (
 JobNo varchar(15) NULL, TaskNo int NULL, SchedDate datetime NULL, EmpCrew varchar(100) NULL,
 Notes varchar(1000) NULL, EstHours real NULL, LastUpdated datetime NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblEmailItem')
CREATE TABLE dbo.tblEmailItem (
 SeqNo int IDENTITY(1,1) NOT NULL PRIMARY KEY, EmailAddr varchar(255) NULL, Subject varchar(255) NULL,
 Message text NULL, DateCreated datetime NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblEmployeeExchange')
CREATE TABLE dbo.tblEmployeeExchange (
 EmpCode varchar(10) NOT NULL, ExchUserName varchar(100) NULL, ExchPassword varchar(100) NULL,
 ExchSmtp varchar(100) NULL, NotifyFolder varchar(255) NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblExchangeSearchFolders')
CREATE TABLE dbo.tblExchangeSearchFolders (EmpCode varchar(10) NOT NULL, FolderName varchar(255) NOT NULL)
GO
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'tblExchangeItems')
CREATE TABLE dbo.tblExchangeItems (
 EmpCode varchar(10) NOT NULL, ItemId varchar(512) NOT NULL, ItemCkey varchar(512) NULL,
 LastModifiedTime datetime NULL, ParentFolderName varchar(255) NULL, ItemClass varchar(100) NULL,
 Subject varchar(255) NULL, ReminderDueBy datetime NULL, ReminderIsSet bit NULL)
GO
-- Timesheet object (GALVATEC Timesheet/Timesheet.vb) and its list (TimesheetList.vb).
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimeSheet') DROP PROCEDURE dbo.spTimeSheet
GO
CREATE PROCEDURE dbo.spTimeSheet @tsID int
AS
SELECT t.[Timesheet Number] AS [TimeSheet Number], t.[Employee Code], t.[Date], t.[Job Number], t.[Work Type],
 w.[Work Type Description] AS WorkTypeDesc, t.[Hours Worked], t.[Charge Rate] AS ChargeRate,
 t.[Work Description] AS Description, t.Charge AS ChargeExt, j.[Job Description] AS JobDesc,
 CAST(CASE WHEN ISNULL(t.[Invoice Number], 0) = 0 THEN 0 ELSE 1 END AS bit) AS Invoiced, t.txtUnit AS TSUnit,
 t.[Cost Rate] AS CostRate, t.Cost AS CostExt, t.tmeStart AS StartTime, t.tmeEnd AS EndTime, t.CBCode,
 t.bolDisbursement, t.bolNonChargeable, t.Factor, t.TaskType
FROM dbo.tblTimesheets t
 LEFT JOIN dbo.tlkpWorkTypes w ON w.[Work Type Code] = t.[Work Type]
 LEFT JOIN dbo.tblJobs j ON j.[Job Number] = t.[Job Number]
WHERE t.[Timesheet Number] = @tsID
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimesheetAdd') DROP PROCEDURE dbo.spTimesheetAdd
GO
CREATE PROCEDURE dbo.spTimesheetAdd @EmpCode varchar(10), @TsDate datetime = NULL, @JobID varchar(15) = NULL,
 @WorkType varchar(10) = NULL, @Duration real = 0, @Description varchar(255) = NULL, @StartTime datetime = NULL,
 @EndTime datetime = NULL, @CBCode varchar(10) = NULL, @Factor real = NULL, @TaskType varchar(10) = NULL
AS
INSERT INTO dbo.tblTimesheets ([Employee Code], [Date], [Job Number], [Job Description], [Work Type], [Hours Worked],
 [Work Description], tmeStart, tmeEnd, CBCode, Factor, TaskType)
VALUES (@EmpCode, @TsDate, @JobID, (SELECT [Job Description] FROM dbo.tblJobs WHERE [Job Number] = @JobID),
 @WorkType, @Duration, @Description, @StartTime, @EndTime, @CBCode, @Factor, @TaskType)
SELECT SCOPE_IDENTITY()
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimesheetUpd') DROP PROCEDURE dbo.spTimesheetUpd
GO
CREATE PROCEDURE dbo.spTimesheetUpd @tsID int, @EmpCode varchar(10), @TsDate datetime = NULL, @JobID varchar(15) = NULL,
 @WorkType varchar(10) = NULL, @Duration real = 0, @Description varchar(255) = NULL, @StartTime datetime = NULL,
 @EndTime datetime = NULL, @CBCode varchar(10) = NULL, @Factor real = NULL, @TaskType varchar(10) = NULL
AS
UPDATE dbo.tblTimesheets SET [Employee Code] = @EmpCode, [Date] = @TsDate, [Job Number] = @JobID,
 [Job Description] = (SELECT [Job Description] FROM dbo.tblJobs WHERE [Job Number] = @JobID),
 [Work Type] = @WorkType, [Hours Worked] = @Duration, [Work Description] = @Description, tmeStart = @StartTime,
 tmeEnd = @EndTime, CBCode = @CBCode, Factor = @Factor, TaskType = @TaskType
WHERE [Timesheet Number] = @tsID
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimesheetDel') DROP PROCEDURE dbo.spTimesheetDel
GO
CREATE PROCEDURE dbo.spTimesheetDel @tsID int
AS
DELETE FROM dbo.tblTimesheets WHERE [Timesheet Number] = @tsID
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spTimesheetList') DROP PROCEDURE dbo.spTimesheetList
GO
CREATE PROCEDURE dbo.spTimesheetList @UserID varchar(10), @StartDate datetime, @EndDate datetime
AS
SELECT t.[Timesheet Number] AS [TimeSheet Number], t.[Employee Code], t.[Date], t.[Job Number], t.[Work Type],
 t.[Hours Worked], w.[Work Type Description] AS WorkTypeDesc, j.[Job Description] AS JobDesc,
 t.[Work Description] AS Description
FROM dbo.tblTimesheets t
 LEFT JOIN dbo.tlkpWorkTypes w ON w.[Work Type Code] = t.[Work Type]
 LEFT JOIN dbo.tblJobs j ON j.[Job Number] = t.[Job Number]
WHERE t.[Employee Code] = @UserID AND CONVERT(date, t.[Date]) >= CONVERT(date, @StartDate)
 AND CONVERT(date, t.[Date]) <= CONVERT(date, @EndDate)
ORDER BY t.[Date], t.tmeStart
GO
-- Exchange mailbox cache (FENRATIX MailboxManager.vb and MailManager.vb).
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spUserGetEEmail') DROP PROCEDURE dbo.spUserGetEEmail
GO
CREATE PROCEDURE dbo.spUserGetEEmail @Empcode varchar(10) = NULL
AS
SELECT EmpCode, ExchUserName, ExchPassword, ExchSmtp, NotifyFolder FROM dbo.tblEmployeeExchange
WHERE (@Empcode IS NULL OR EmpCode = @Empcode)
ORDER BY EmpCode
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spExchangeGetSearchFolder') DROP PROCEDURE dbo.spExchangeGetSearchFolder
GO
CREATE PROCEDURE dbo.spExchangeGetSearchFolder @EmpCode varchar(10)
AS
SELECT FolderName FROM dbo.tblExchangeSearchFolders WHERE EmpCode = @EmpCode
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spExchangeGetItemId') DROP PROCEDURE dbo.spExchangeGetItemId
GO
CREATE PROCEDURE dbo.spExchangeGetItemId @EmpCode varchar(10)
AS
SELECT ItemId, ItemCkey, LastModifiedTime FROM dbo.tblExchangeItems WHERE EmpCode = @EmpCode
GO
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spExchangeRemoveItem') DROP PROCEDURE dbo.spExchangeRemoveItem
GO
CREATE PROCEDURE dbo.spExchangeRemoveItem @EmpCode varchar(10), @Itemid varchar(512), @ItemCkey varchar(512)
AS
DELETE FROM dbo.tblExchangeItems WHERE EmpCode = @EmpCode AND ItemId = @Itemid AND ItemCkey = @ItemCkey
GO
-- Takes every value MailManager.AddItemDb sends; the cache keeps the item's key, change key and
-- the fields a reminder needs. A newer copy of the same item replaces the cached one.
IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spExchangeInsertMsgItem') DROP PROCEDURE dbo.spExchangeInsertMsgItem
GO
CREATE PROCEDURE dbo.spExchangeInsertMsgItem @EmpCode varchar(10), @ItemId varchar(512), @ItemCkey varchar(512) = NULL,
 @Categories varchar(255) = NULL, @DateTimeCreated datetime = NULL, @DateTimeCreatedSpecified bit = NULL,
 @DateReceived datetime = NULL, @DateReceivedSpecified bit = NULL, @DateTimeSent datetime = NULL,
 @DateTimeSentSpecified bit = NULL, @DisplayCC varchar(1000) = NULL, @DisplayTo varchar(1000) = NULL,
 @erCreateAssociated bit = NULL, @erCreateContents bit = NULL, @erCreateHierarchy bit = NULL, @erDelete bit = NULL,
 @erModify bit = NULL, @erRead bit = NULL, @HasAttachments bit = NULL, @HasAttachmentsSpecified bit = NULL,
 @Importance varchar(20) = NULL, @ImportanceSpecified bit = NULL, @InReplyTo varchar(512) = NULL,
 @IsDraft bit = NULL, @IsDraftSpecified bit = NULL, @IsFromMe bit = NULL, @IsFromMeSpecified bit = NULL,
 @IsResend bit = NULL, @IsResendSpecified bit = NULL, @IsSubmitted bit = NULL, @IsSubmittedSpecified bit = NULL,
 @IsUnmodified bit = NULL, @IsUnmodifiedSpecified bit = NULL, @ItemClass varchar(100) = NULL,
 @LastModifiedName varchar(255) = NULL, @LastModifiedTime datetime = NULL, @LastModifiedTimeSpecified bit = NULL,
 @ParentFolderName varchar(255) = NULL, @ParentFolderId varchar(512) = NULL, @ParentFolderCkey varchar(512) = NULL,
 @ReminderDueBy datetime = NULL, @ReminderDueBySpecified bit = NULL, @ReminderIsSet bit = NULL,
 @ReminderIsSetSpecified bit = NULL, @ReminderMinBeforeStart varchar(20) = NULL, @Sensitivity varchar(20) = NULL,
 @SensitivitySpecified bit = NULL, @Size int = NULL, @SizeSpecified bit = NULL, @Subject varchar(255) = NULL,
 @m_BccRecipients varchar(1000) = NULL, @m_CcRecipients varchar(1000) = NULL, @m_ConversationIndex varbinary(256) = NULL,
 @m_ConversationTopic varchar(255) = NULL, @m_From varchar(255) = NULL, @m_InternetMessageId varchar(512) = NULL,
 @m_IsDeliveryReceiptReq bit = NULL, @m_IsDeliveryReceiptReqSpecified bit = NULL, @m_IsRead bit = NULL,
 @m_IsReadReceiptReq bit = NULL, @m_IsReadReceiptReqSpecified bit = NULL, @m_IsResponseReq bit = NULL,
 @m_IsResponseReqSpecified bit = NULL, @m_ReceivedBy varchar(255) = NULL, @m_ReceivedRepresenting varchar(255) = NULL,
 @m_References varchar(1000) = NULL, @m_Sender varchar(255) = NULL, @m_ToRecipients varchar(1000) = NULL,
 @m_BccDisplayName varchar(1000) = NULL, @m_CcDisplayName varchar(1000) = NULL, @m_FromDisplayName varchar(255) = NULL,
 @m_ReceivedByDisplayName varchar(255) = NULL, @m_SenderDisplayName varchar(255) = NULL,
 @m_ToDisplayName varchar(1000) = NULL, @Body text = NULL, @BodyType varchar(20) = NULL, @MapiEntryId varchar(512) = NULL
AS
DELETE FROM dbo.tblExchangeItems WHERE EmpCode = @EmpCode AND ItemId = @ItemId
INSERT INTO dbo.tblExchangeItems (EmpCode, ItemId, ItemCkey, LastModifiedTime, ParentFolderName, ItemClass, Subject,
 ReminderDueBy, ReminderIsSet)
VALUES (@EmpCode, @ItemId, @ItemCkey, @LastModifiedTime, @ParentFolderName, @ItemClass, @Subject, @ReminderDueBy, @ReminderIsSet)
GO
