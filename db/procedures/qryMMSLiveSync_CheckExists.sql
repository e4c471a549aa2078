CREATE PROCEDURE qryMMSLiveSync_CheckExists(IN entityID BIGINT, IN type VARCHAR(50), IN headerID INT, IN syncToken VARCHAR(100))
SELECT l.LiveSyncID, l.EntityID, l.Type, l.HeaderID, l.SyncToken, l.Created FROM LiveSync l
WHERE l.EntityID = entityID AND l.Type = type AND l.HeaderID = headerID AND l.SyncToken = syncToken;
