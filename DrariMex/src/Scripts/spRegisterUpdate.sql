IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spRegisterUpdate') DROP PROCEDURE dbo.spRegisterUpdate
GO
CREATE PROCEDURE dbo.spRegisterUpdate @RegisterId int, @Type varchar(20) = NULL, @Status varchar(20) = NULL, @RegDate datetime = NULL, @From varchar(50) = NULL,
 @FromName varchar(100) = NULL, @To varchar(10) = NULL, @ToName varchar(100) = NULL, @Details text = NULL,
 @JobRef varchar(15) = NULL, @FileNo varchar(30) = NULL, @ClientCode varchar(10) = NULL, @EnteredBy varchar(10) = NULL,
 @Subject varchar(255) = NULL, @PlanNo varchar(30) = NULL
AS
UPDATE dbo.tblRegister SET strRegisterType = @Type, strRegisterStatus = @Status, dteRegisterDate = @RegDate,
 strFrom = @From, FromName = @FromName, EmpNotify = @To, ToName = @ToName, Details = @Details, strJobReference = @JobRef,
 FileNo = @FileNo, strClientCode = @ClientCode, EnteredBy = @EnteredBy, strRe = @Subject, PlanNo = @PlanNo
WHERE Counter = @RegisterId
GO
