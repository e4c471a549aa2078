CREATE PROCEDURE qryMMSEntityAccSystemJobMappings_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemJobMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.JobID;
