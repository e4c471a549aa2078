CREATE PROCEDURE qryMMSEntityZone_Delete(IN entityID BIGINT, IN zoneID BIGINT)
DELETE ez FROM EntityZone ez WHERE ez.EntityID = entityID AND ez.ZoneID = zoneID;
