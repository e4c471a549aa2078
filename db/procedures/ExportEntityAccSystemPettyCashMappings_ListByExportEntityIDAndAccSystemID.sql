CREATE PROCEDURE ExportEntityAccSystemPettyCashMappings_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemPettyCashMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.PettyCashSubTypeID = 0 ORDER BY m.PettyCashTypeID;
