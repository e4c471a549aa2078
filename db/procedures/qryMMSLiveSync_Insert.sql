CREATE PROCEDURE qryMMSLiveSync_Insert(IN entityID BIGINT, IN type VARCHAR(50), IN headerID INT, IN syncToken VARCHAR(100))
INSERT INTO LiveSync (EntityID, Type, HeaderID, SyncToken) VALUES (entityID, type, headerID, syncToken);
