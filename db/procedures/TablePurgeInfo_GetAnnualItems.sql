CREATE PROCEDURE TablePurgeInfo_GetAnnualItems()
SELECT t.TableName, t.UpdatePartitionScript, t.PurgePartitionScript FROM TablePurgeInfo t WHERE t.IsAnnual = 1 ORDER BY t.TablePurgeInfoID;
