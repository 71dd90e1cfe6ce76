IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpClientType') DROP PROCEDURE dbo.spLkUpClientType
GO
CREATE PROCEDURE dbo.spLkUpClientType
AS
SELECT Description, Sort, [Current] FROM dbo.tlkpClientTypes ORDER BY Sort, Description
GO
