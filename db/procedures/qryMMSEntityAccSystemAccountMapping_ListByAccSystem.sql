CREATE PROCEDURE qryMMSEntityAccSystemAccountMapping_ListByAccSystem(IN accSystemId BIGINT)
SELECT DISTINCT e.EntityID, e.Entity, e.Status FROM Entity e JOIN ExportEntityAccSystemAccountClass c ON c.EntityID = e.EntityID
WHERE c.AccSystemID = accSystemId ORDER BY e.Entity;
