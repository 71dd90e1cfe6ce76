IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spCustomFieldAttributesGet') DROP PROCEDURE dbo.spCustomFieldAttributesGet
GO
CREATE PROCEDURE dbo.spCustomFieldAttributesGet
AS
SELECT FieldName, Attribute FROM dbo.zstblFieldAttributes ORDER BY FieldName
GO
