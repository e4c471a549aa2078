CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_ListEntityListInExport(IN exportEntityID BIGINT, IN accSystemId BIGINT, IN entityList TEXT)
SELECT DISTINCT c.EntityID, e.Entity, e.Status
FROM ExportEntityAccSystemAccountClass c LEFT JOIN Entity e ON e.EntityID = c.EntityID
WHERE c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemId AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(c.EntityID, REPLACE(entityList, ' ', '')))
ORDER BY c.EntityID;
