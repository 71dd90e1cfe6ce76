IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpClientRelation') DROP PROCEDURE dbo.spLkUpClientRelation
GO
-- @filter is a LIKE pattern on the description; empty (the default) lists all.
CREATE PROCEDURE dbo.spLkUpClientRelation @filter varchar(50) = ''
AS
SELECT Description, Sort, [Current] FROM dbo.tlkpClientRelations WHERE @filter = '' OR Description LIKE @filter
ORDER BY Sort, Description
GO
