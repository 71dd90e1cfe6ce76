IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spRegisterDelete') DROP PROCEDURE dbo.spRegisterDelete
GO
CREATE PROCEDURE dbo.spRegisterDelete @RegisterId int
AS
DELETE FROM dbo.tblRegister WHERE Counter = @RegisterId
GO
