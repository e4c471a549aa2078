CREATE PROCEDURE qryMMSZoneContact_Delete(IN zoneId BIGINT, IN contactID BIGINT, IN contactTypeID BIGINT)
DELETE zc FROM ZoneContact zc WHERE zc.ZoneID = zoneId AND zc.ContactID = contactID AND zc.ContactTypeID = contactTypeID;
