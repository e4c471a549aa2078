CREATE PROCEDURE GetExportEntityIdByEntityIdAccSystemId(IN entityId BIGINT, IN accSystemId BIGINT)
SELECT MIN(c.ExportEntityID) FROM ExportEntityAccSystemAccountClass c WHERE c.EntityID = entityId AND c.AccSystemID = accSystemId HAVING COUNT(*) > 0;
