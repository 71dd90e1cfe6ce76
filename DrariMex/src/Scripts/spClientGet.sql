IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spClientGet') DROP PROCEDURE dbo.spClientGet
GO
-- One client with its main contact.
CREATE PROCEDURE dbo.spClientGet @clientCode varchar(10)
AS
SELECT c.[Client Code] AS ClientCode, c.[Company Name] AS ClientName, c.AcctLinkKey, c.LastUpdated, c.InActive,
 c.IsCompany, c.IndGivenName, c.IndSurname, c.Relationship, c.ClientType, c.Phone, c.Fax, c.Mobile, c.Email,
 c.Website, c.OfficeAddress, c.OfficeSuburb, c.OfficeState, c.OfficePostCode, c.OfficeCountry, c.PostalName,
 c.PostalSurname, c.PostalAddress, c.PostalSuburb, c.PostalState, c.PostalPostCode, c.PostalCountry,
 c.LumpSumExcess, c.LoadingDiscount, c.PaymentTerms, c.Comments, c.Keywords, c.ABN,
 c.UserField1, c.UserField2, c.UserField3, c.UserField4, c.UserField5, c.UserField6, c.UserField7, c.UserField8, c.UserField9, c.UserField10, 
 c.UserField11, c.UserField12, c.UserField13, c.UserField14, c.UserField15, c.UserField16, c.UserField17, c.UserField18, c.UserField19, c.UserField20, 
 CONVERT(varchar(10), p.ContactID) AS PrimeContactCode, p.GivenName + ' ' + p.Surname AS PrimeContactName
FROM dbo.tblClients c
 LEFT JOIN dbo.tblContacts p ON p.ClientId = c.[Client Code] AND p.IsMainContact = 1
WHERE c.[Client Code] = @clientCode
GO
