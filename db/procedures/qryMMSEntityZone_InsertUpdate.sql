DROP PROCEDURE IF EXISTS qryMMSEntityZone_InsertUpdate;
DELIMITER //
CREATE PROCEDURE qryMMSEntityZone_InsertUpdate(IN entityID BIGINT, IN zoneID BIGINT)
BEGIN
  -- an entity is in one zone of each zone type: its zone of the new zone's type is replaced
  DELETE ez FROM EntityZone ez JOIN Zone z ON z.ZoneID = ez.ZoneID
  WHERE ez.EntityID = entityID AND z.ZoneTypeID = (SELECT g.ZoneTypeID FROM Zone g WHERE g.ZoneID = zoneID);
  INSERT INTO EntityZone (EntityID, ZoneID) VALUES (entityID, zoneID);
END//
DELIMITER ;
