IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spClientGetInvoiceList') DROP PROCEDURE dbo.spClientGetInvoiceList
GO
CREATE PROCEDURE dbo.spClientGetInvoiceList @ClientCode varchar(10)
AS
SELECT ClientCode, InvoiceRef, InvDate, InvAmnt, Receipts, ProductivityAmnt FROM dbo.tblInvoices
WHERE ClientCode = @ClientCode
ORDER BY InvDate DESC
GO
