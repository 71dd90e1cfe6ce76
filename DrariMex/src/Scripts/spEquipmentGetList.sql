IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spEquipmentGetList') DROP PROCEDURE dbo.spEquipmentGetList
GO
CREATE PROCEDURE dbo.spEquipmentGetList
AS
SELECT EquipCode, EquipDesc FROM dbo.tblEquipment ORDER BY EquipCode
GO
