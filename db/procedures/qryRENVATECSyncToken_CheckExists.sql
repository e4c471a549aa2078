CREATE PROCEDURE qryRENVATECSyncToken_CheckExists(IN syncToken VARCHAR(200))
SELECT COUNT(*) FROM SyncToken t WHERE t.SyncToken = syncToken;
