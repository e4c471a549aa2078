DELIMITER //
CREATE PROCEDURE qryMMSEntity_InsertFromImport(IN storeNumber VARCHAR(20), IN entity VARCHAR(100), IN entityTypeID BIGINT, IN ownerEntityID BIGINT)
BEGIN
  DECLARE newID BIGINT DEFAULT (SELECT COALESCE(MAX(e.EntityID), 0) + 1 FROM Entity e);
  INSERT INTO Entity (EntityID, StoreNumber, Entity, EntityTypeID, OwnerEntityID) VALUES (newID, storeNumber, entity, entityTypeID, ownerEntityID);
  SELECT newID;
END//
DELIMITER ;
