CREATE PROCEDURE qryMMSEntity_GetIDByEntityName(IN entityName VARCHAR(100))
SELECT e.EntityID FROM Entity e WHERE e.Entity = entityName;
