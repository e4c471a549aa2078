CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_DeleteByStore(IN exportEntityID BIGINT, IN entityID BIGINT, IN accSystemID BIGINT)
DELETE c FROM ExportEntityAccSystemAccountClass c WHERE c.ExportEntityID = exportEntityID AND c.EntityID = entityID AND c.AccSystemID = accSystemID;
