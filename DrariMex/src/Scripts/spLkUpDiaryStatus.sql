IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpDiaryStatus') DROP PROCEDURE dbo.spLkUpDiaryStatus
GO
CREATE PROCEDURE dbo.spLkUpDiaryStatus
AS
SELECT Status, [Status Description] AS StatusDescription FROM dbo.tlkpDiaryStatus ORDER BY [Status Description]
GO
