CREATE PROCEDURE qryMMSEntityZone_CheckEntityInZone(IN entityID BIGINT, IN zoneID INT)
SELECT EXISTS (SELECT 1 FROM EntityZone ez WHERE ez.EntityID = entityID AND ez.ZoneID = zoneID);
