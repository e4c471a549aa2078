CREATE PROCEDURE qryMMSZoneContact_Insert(IN zoneId BIGINT, IN contactID BIGINT, IN contactTypeID BIGINT)
INSERT INTO ZoneContact (ZoneID, ContactID, ContactTypeID) VALUES (zoneId, contactID, contactTypeID);
