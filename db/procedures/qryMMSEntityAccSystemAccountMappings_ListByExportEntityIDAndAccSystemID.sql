CREATE PROCEDURE qryMMSEntityAccSystemAccountMappings_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.*, a.AccountMapping, a.AccountMappingDesc FROM EntityAccSystemAccountMapping m LEFT JOIN AccountMapping a ON a.AccountMappingID = m.AccountMappingID
WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.AccountMappingID;
