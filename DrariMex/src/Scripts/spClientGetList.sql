IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spClientGetList') DROP PROCEDURE dbo.spClientGetList
GO
-- Every filter is a LIKE pattern; "%" (the default) matches any value, a missing one included.
CREATE PROCEDURE dbo.spClientGetList @ClientCode varchar(50) = '%', @CompanyName varchar(100) = '%',
 @Category varchar(50) = '%', @Relationship varchar(50) = '%', @OfficeAddress varchar(255) = '%',
 @OfficeSuburb varchar(50) = '%', @OfficePostCode varchar(10) = '%', @OfficeCountry varchar(50) = '%',
 @FaxPhone varchar(30) = '%'
AS
SELECT [Client Code] AS ClientCode, [Company Name] AS ClientName, ClientType, Relationship, OfficeAddress,
 PostalAddress, Fax, Phone
FROM dbo.tblClients
WHERE [Client Code] LIKE @ClientCode AND ISNULL([Company Name], '') LIKE @CompanyName
 AND ISNULL(ClientType, '') LIKE @Category AND ISNULL(Relationship, '') LIKE @Relationship
 AND ISNULL(OfficeAddress, '') LIKE @OfficeAddress AND ISNULL(OfficeSuburb, '') LIKE @OfficeSuburb
 AND ISNULL(OfficePostCode, '') LIKE @OfficePostCode AND ISNULL(OfficeCountry, '') LIKE @OfficeCountry
 AND (ISNULL(Fax, '') LIKE @FaxPhone OR ISNULL(Phone, '') LIKE @FaxPhone)
ORDER BY [Client Code]
GO
