CREATE PROCEDURE qryMMSEntity_ListByMultipleEntityIDs(IN multipleEntityIDs TEXT)
SELECT e.EntityID, e.Entity, e.StoreNumber, e.EntityTypeID, e.OwnerEntityID, e.CalendarID, e.Status FROM Entity e WHERE FIND_IN_SET(e.EntityID, REPLACE(multipleEntityIDs, ' ', '')) > 0 ORDER BY e.Entity, e.EntityID;
