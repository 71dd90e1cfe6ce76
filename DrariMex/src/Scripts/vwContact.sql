IF EXISTS (SELECT * FROM sysobjects WHERE name = 'vwContact') DROP VIEW dbo.vwContact
GO
-- One row per contact under the column names of GALVATEC's Client.List.ClientContact.
CREATE VIEW dbo.vwContact
AS
SELECT ct.ContactID, ct.ClientId, ct.Salutation AS ContactSalutation, ct.GivenName AS ContactGivenName,
 ct.Surname AS ContactSurname, ct.IsMainContact AS bolMainContact, ct.Comments AS ContactComments,
 ct.Phone AS ContactPhone, ct.Mobile AS ContactMobile, ct.Email AS ContactEMail, ct.Fax AS ContactFax,
 ct.JobTitle AS ContactTitle, ct.Department AS ContactDepartment, ct.Address AS OfficeAddress,
 ct.State AS OfficeState, ct.Suburb AS OfficeSuburb, ct.Country AS OfficeCountry, ct.PostCode AS OfficePostCode,
 ct.PostalAddress, ct.PostalState, ct.PostalSuburb, ct.PostalCountry, ct.PostalPostCode
FROM dbo.tblContacts ct
GO
