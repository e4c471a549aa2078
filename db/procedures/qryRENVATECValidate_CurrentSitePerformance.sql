CREATE PROCEDURE qryRENVATECValidate_CurrentSitePerformance()
-- the size of each table of the site's database, largest first
SELECT t.TABLE_NAME AS TableName, t.TABLE_ROWS AS TableRows, t.DATA_LENGTH AS DataLength, t.INDEX_LENGTH AS IndexLength
FROM information_schema.TABLES t WHERE t.TABLE_SCHEMA = DATABASE() AND t.TABLE_TYPE = 'BASE TABLE' ORDER BY t.DATA_LENGTH + t.INDEX_LENGTH DESC, t.TABLE_NAME;
