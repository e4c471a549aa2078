CREATE PROCEDURE qryRENVATECOfflineSync_GetNumberReady(IN entityId BIGINT)
SELECT COUNT(*) FROM OfflineSync s WHERE s.EntityID = entityId AND NOT s.Complete;
