IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spRegisterInsert') DROP PROCEDURE dbo.spRegisterInsert
GO
CREATE PROCEDURE dbo.spRegisterInsert @Type varchar(20) = NULL, @Status varchar(20) = NULL, @RegDate datetime = NULL, @From varchar(50) = NULL,
 @FromName varchar(100) = NULL, @To varchar(10) = NULL, @ToName varchar(100) = NULL, @Details text = NULL,
 @JobRef varchar(15) = NULL, @FileNo varchar(30) = NULL, @ClientCode varchar(10) = NULL, @EnteredBy varchar(10) = NULL,
 @Subject varchar(255) = NULL, @PlanNo varchar(30) = NULL
AS
INSERT INTO dbo.tblRegister (strRegisterType, strRegisterStatus, dteRegisterDate, strFrom, FromName, EmpNotify, ToName,
 Details, strJobReference, FileNo, strClientCode, EnteredBy, strRe, PlanNo)
VALUES (@Type, @Status, @RegDate, @From, @FromName, @To, @ToName, @Details, @JobRef, @FileNo, @ClientCode, @EnteredBy,
 @Subject, @PlanNo)
SELECT SCOPE_IDENTITY()
GO
