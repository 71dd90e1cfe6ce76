IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpClientRelation') DROP PROCEDURE dbo.spLkUpClientRelation
GO
CREATE PROCEDURE dbo.spLkUpClientRelation
AS
SELECT Description, Sort, [Current] FROM dbo.tlkpClientRelations ORDER BY Sort, Description
GO
