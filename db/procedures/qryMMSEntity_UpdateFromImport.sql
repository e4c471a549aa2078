CREATE PROCEDURE qryMMSEntity_UpdateFromImport(IN entityID BIGINT, IN entity VARCHAR(100), IN entityTypeID BIGINT, IN ownerEntityID BIGINT)
UPDATE Entity e SET e.Entity = entity, e.EntityTypeID = entityTypeID, e.OwnerEntityID = ownerEntityID WHERE e.EntityID = entityID;
