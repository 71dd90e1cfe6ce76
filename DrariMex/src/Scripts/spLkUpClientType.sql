IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpClientType') DROP PROCEDURE dbo.spLkUpClientType
GO
-- @filter is a LIKE pattern on the description; empty (the default) lists all.
CREATE PROCEDURE dbo.spLkUpClientType @filter varchar(50) = ''
AS
SELECT Description, Sort, [Current] FROM dbo.tlkpClientTypes WHERE @filter = '' OR Description LIKE @filter
ORDER BY Sort, Description
GO
