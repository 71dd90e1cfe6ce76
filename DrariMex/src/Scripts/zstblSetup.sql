-- Company setup: the email notifier's settings and the web application controls.
IF NOT EXISTS (SELECT * FROM sysobjects WHERE name = 'zstblSetup')
CREATE TABLE dbo.zstblSetup (
 strCompanyEMail varchar(100) NULL, strCompanyWeb varchar(100) NULL, EnableNotify bit NULL,
 EnableMsgCollapse bit NULL, UseLocalSmtp bit NULL, NotifyTime datetime NULL, NotifyDays int NULL,
 NotifySubj varchar(100) NULL, NotifySmtpServer varchar(100) NULL, NotifySmtpPort int NULL,
 NotifySmtpUseSSL bit NULL, NotifySmtpAuth bit NULL, NotifySmtpUser varchar(100) NULL,
 NotifySmtpPass varchar(100) NULL, UseSimpleNotify bit NULL, txtDisipline varchar(50) NULL,
 IsExchange bit NULL, bolSchedSendEmailImmed bit NULL, intSchedEmailImmedProcessEvryMins int NULL,
 AllowDisbursements bit NULL, CBCodeLimitWorkType bit NULL, JobsLimitedToAssigned bit NULL,
 HideTSAmounts bit NULL, SortJobsByStreet bit NULL, BriefTimesheet bit NULL, HideTimesheetLW bit NULL,
 ExtendedTSFields bit NULL, ChargeRounding money NULL, ChargeRateRounding money NULL,
 TsUpdateTaskActQty bit NULL, TsDescSetToTaskDesc bit NULL, TsDescSetToWTDesc bit NULL, TaskRestrictTs bit NULL)
GO
