CREATE PROCEDURE qryMMSReferenceData_ListEntities()
SELECT e.EntityID AS Value, e.Entity AS Name FROM Entity e ORDER BY e.Entity, e.EntityID;
