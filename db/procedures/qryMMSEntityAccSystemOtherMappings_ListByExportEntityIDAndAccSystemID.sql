CREATE PROCEDURE qryMMSEntityAccSystemOtherMappings_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT a.AccountMappingID, a.AccountMapping, a.AccountMappingDesc, exportEntityID AS ExportEntityID, accSystemID AS AccSystemID, m.AccountName, m.AccountNumber, m.AccountKey3, m.AccountKey4, m.AccountKey5
FROM AccountMapping a LEFT JOIN EntityAccSystemAccountMapping m ON m.AccountMappingID = a.AccountMappingID AND m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID
ORDER BY a.AccountMappingID;
