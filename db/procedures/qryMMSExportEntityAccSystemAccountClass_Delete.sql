CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_Delete(IN exportEntityID BIGINT, IN entityID BIGINT, IN accSystemID BIGINT, IN accountClassID INT)
DELETE c FROM ExportEntityAccSystemAccountClass c WHERE c.ExportEntityID = exportEntityID AND c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccountClassID = accountClassID;
