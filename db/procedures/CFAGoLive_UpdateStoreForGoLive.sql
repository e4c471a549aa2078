CREATE PROCEDURE CFAGoLive_UpdateStoreForGoLive(IN entityID BIGINT, IN goLiveDate DATETIME, IN changeAmount VARCHAR(50))
INSERT INTO CFAGoLive (EntityID, GoLiveDate, ChangeAmount) VALUES (entityID, goLiveDate, changeAmount) ON DUPLICATE KEY UPDATE GoLiveDate = VALUES(GoLiveDate), ChangeAmount = VALUES(ChangeAmount);
