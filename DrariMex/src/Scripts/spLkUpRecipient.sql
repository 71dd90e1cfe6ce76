IF EXISTS (SELECT * FROM sysobjects WHERE name = 'spLkUpRecipient') DROP PROCEDURE dbo.spLkUpRecipient
GO
-- The contacts of one client, as register recipients.
CREATE PROCEDURE dbo.spLkUpRecipient @ClientId varchar(10) = NULL
AS
SELECT CONVERT(varchar(10), ContactID) AS RecipientId, GivenName + ' ' + Surname AS Name, 'Contact' AS Type
FROM dbo.tblContacts WHERE ClientId = @ClientId
ORDER BY Surname, GivenName
GO
