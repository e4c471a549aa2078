CREATE PROCEDURE qryMMSEntityAccSystemLabourJobTypeMapping_ListJobIDsByAccountName(IN entityID BIGINT, IN accountName VARCHAR(200))
SELECT DISTINCT m.JobID FROM EntityAccSystemLabourJobTypeMapping m
WHERE m.AccountName = accountName AND m.ExportEntityID IN (SELECT c.ExportEntityID FROM ExportEntityAccSystemAccountClass c WHERE c.EntityID = entityID) ORDER BY m.JobID;
