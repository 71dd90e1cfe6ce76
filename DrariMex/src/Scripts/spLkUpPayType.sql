IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpPayType') DROP PROCEDURE dbo.spLkUpPayType
GO
CREATE PROCEDURE dbo.spLkUpPayType
AS
SELECT PayTypeKey, PayTypeCode, PayTypeExportCode, PayTypeDesc, [Current], Sort FROM dbo.tlkpPayTypes
ORDER BY Sort, PayTypeCode
GO
