CREATE PROCEDURE qryMMSEntity_ListByEntityTypeID(IN entityTypeID INT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.Status FROM Entity e WHERE e.EntityTypeID = entityTypeID ORDER BY e.EntityID;
