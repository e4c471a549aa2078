CREATE PROCEDURE ExportEntityAccSystemLabourJobTypeMapping_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemLabourJobTypeMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.JobID;
