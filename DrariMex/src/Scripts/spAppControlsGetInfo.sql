IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spAppControlsGetInfo') DROP PROCEDURE dbo.spAppControlsGetInfo
GO
CREATE PROCEDURE dbo.spAppControlsGetInfo
AS
SELECT TOP 1 AllowDisbursements, CBCodeLimitWorkType, JobsLimitedToAssigned, HideTSAmounts, SortJobsByStreet,
 BriefTimesheet, HideTimesheetLW, ExtendedTSFields, ChargeRounding, ChargeRateRounding,
 TsUpdateTaskActQty, TsDescSetToTaskDesc, TsDescSetToWTDesc, TaskRestrictTs
FROM dbo.zstblSetup
GO
