CREATE PROCEDURE GetAccountExportColumns(IN exportEntityId BIGINT, IN accSystemId BIGINT, IN entityId BIGINT)
SELECT a.AccountClassID, a.AccountClass, c.AccountCode FROM AccountClass a
LEFT JOIN ExportEntityAccSystemAccountClass c ON c.AccountClassID = a.AccountClassID AND c.ExportEntityID = exportEntityId AND c.AccSystemID = accSystemId AND c.EntityID = entityId
ORDER BY a.AccountClassID;
