CREATE PROCEDURE qryMMSZoneContact_CheckExists(IN contactId BIGINT, IN zoneId INT, IN contactTypeID INT)
SELECT COUNT(*) FROM ZoneContact zc WHERE zc.ContactID = contactId AND zc.ZoneID = zoneId AND zc.ContactTypeID = contactTypeID;
