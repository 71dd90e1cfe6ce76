IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spWorkTypeListGetByEmpCBCode') DROP PROCEDURE dbo.spWorkTypeListGetByEmpCBCode
GO
-- Work types for the timesheet; with @CBCodeLimitWorkType = 1 only those of the code @CBCode.
CREATE PROCEDURE dbo.spWorkTypeListGetByEmpCBCode @EmpCode varchar(10) = NULL, @CBCode varchar(10) = '',
 @CBCodeLimitWorkType bit = 0
AS
SELECT [Work Type Code] AS WorkTypeCode, [Work Type Description] AS WorkTypeDesc, WorkTypeLongDesc
FROM dbo.tlkpWorkTypes
WHERE (@CBCodeLimitWorkType = 0 OR ISNULL(@CBCode, '') = '' OR CBCode = @CBCode)
ORDER BY [Work Type Code]
GO
