CREATE PROCEDURE qryRENVATECOfflineSync_SetComplete(IN offlineSyncId BIGINT)
UPDATE OfflineSync s SET s.Complete = TRUE, s.CompletedDate = NOW() WHERE s.OfflineSyncId = offlineSyncId AND NOT s.Complete;
