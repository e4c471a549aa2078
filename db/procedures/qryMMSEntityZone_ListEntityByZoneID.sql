CREATE PROCEDURE qryMMSEntityZone_ListEntityByZoneID(IN zoneID INT, IN userID BIGINT, IN displayStoresOfAllStatus BOOLEAN, IN entityTypeID INT)
SELECT ez.ZoneID, ez.EntityID FROM EntityZone ez WHERE ez.ZoneID = zoneID ORDER BY ez.EntityID;
