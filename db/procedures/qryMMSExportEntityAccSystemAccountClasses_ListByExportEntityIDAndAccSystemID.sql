CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT c.* FROM ExportEntityAccSystemAccountClass c WHERE c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID ORDER BY c.EntityID, c.AccountClassID;
