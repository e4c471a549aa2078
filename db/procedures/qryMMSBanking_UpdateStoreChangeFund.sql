CREATE PROCEDURE qryMMSBanking_UpdateStoreChangeFund(IN entityID BIGINT, IN storeChangeFund DOUBLE)
INSERT INTO EntityFloat (EntityID, StoreChangeFund) VALUES (entityID, storeChangeFund) ON DUPLICATE KEY UPDATE StoreChangeFund = VALUES(StoreChangeFund);
