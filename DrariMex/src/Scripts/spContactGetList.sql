IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spContactGetList') DROP PROCEDURE dbo.spContactGetList
GO
-- LIKE patterns as in spClientGetList; @ClientCode, when given, keeps one client's contacts.
CREATE PROCEDURE dbo.spContactGetList @GivenName varchar(50) = '%', @Surname varchar(50) = '%', @Email varchar(100) = '%',
 @ClientCode varchar(10) = NULL, @CompanyName varchar(100) = '%', @PhoneNo varchar(30) = '%'
AS
SELECT ct.ContactID AS ContactId, ct.Salutation, ct.GivenName, ct.Surname, ct.Comments, ct.Phone, ct.Email, ct.Mobile,
 ct.JobTitle, ct.Fax, ct.IsMainContact
FROM dbo.tblContacts ct
 LEFT JOIN dbo.tblClients c ON c.[Client Code] = ct.ClientId
WHERE ISNULL(ct.GivenName, '') LIKE @GivenName AND ISNULL(ct.Surname, '') LIKE @Surname
 AND ISNULL(ct.Email, '') LIKE @Email AND (@ClientCode IS NULL OR ct.ClientId = @ClientCode)
 AND ISNULL(c.[Company Name], '') LIKE @CompanyName
 AND (ISNULL(ct.Phone, '') LIKE @PhoneNo OR ISNULL(ct.Mobile, '') LIKE @PhoneNo)
ORDER BY ct.Surname, ct.GivenName
GO
