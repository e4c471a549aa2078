CREATE PROCEDURE qryMMSEntityZone_Insert(IN entityID BIGINT, IN zoneID INT)
INSERT INTO EntityZone (EntityID, ZoneID) VALUES (entityID, zoneID);
