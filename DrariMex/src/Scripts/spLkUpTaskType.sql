IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpTaskType') DROP PROCEDURE dbo.spLkUpTaskType
GO
CREATE PROCEDURE dbo.spLkUpTaskType
AS
SELECT TaskCode, TaskDesc FROM dbo.tlkpTaskTypes ORDER BY TaskCode
GO
