CREATE PROCEDURE qryRENVATECOfflineSync_GetNext(IN entityId BIGINT, IN searchFromSyncId BIGINT)
-- the store's first record still to synchronise after the one last handed out
SELECT s.OfflineSyncId, s.EntityID, s.SyncType, s.RecordID, s.CreatedDate FROM OfflineSync s
WHERE s.EntityID = entityId AND NOT s.Complete AND s.OfflineSyncId > searchFromSyncId ORDER BY s.OfflineSyncId LIMIT 1;
