CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_ListEntity(IN exportEntityID BIGINT, IN accSystemId BIGINT)
SELECT DISTINCT e.EntityID, e.Entity, e.Status FROM Entity e JOIN ExportEntityAccSystemAccountClass c ON c.EntityID = e.EntityID
WHERE c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemId ORDER BY e.Entity;
