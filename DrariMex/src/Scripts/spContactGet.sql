IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spContactGet') DROP PROCEDURE dbo.spContactGet
GO
CREATE PROCEDURE dbo.spContactGet @ContactID int
AS
SELECT ct.ContactID, ct.Salutation, ct.GivenName, ct.Surname, ct.JobTitle, ct.Department, ct.Address, ct.Suburb,
 ct.State, ct.PostCode, ct.Country, ct.PostalAddress, ct.PostalSuburb, ct.PostalState, ct.PostalPostCode,
 ct.PostalCountry, ct.Phone, ct.Fax, ct.Mobile, ct.Email, ct.UserField1, ct.UserField2, ct.UserField3, ct.UserField4, ct.UserField5, ct.UserField6, ct.UserField7, ct.UserField8, ct.UserField9, ct.UserField10, 
 ct.Comments, c.[Company Name] AS CompanyName, ct.ClientId, ct.IsMainContact
FROM dbo.tblContacts ct
 LEFT JOIN dbo.tblClients c ON c.[Client Code] = ct.ClientId
WHERE ct.ContactID = @ContactID
GO
