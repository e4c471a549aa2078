CREATE PROCEDURE qryMMSAccountMappings_List()
SELECT m.AccountMappingID, m.AccountMapping, m.AccountMappingDesc FROM AccountMapping m ORDER BY m.AccountMappingID;
