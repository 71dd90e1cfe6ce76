IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpRegisterType') DROP PROCEDURE dbo.spLkUpRegisterType
GO
CREATE PROCEDURE dbo.spLkUpRegisterType
AS
SELECT RegisterType FROM dbo.tlkpRegisterTypes ORDER BY RegisterType
GO
