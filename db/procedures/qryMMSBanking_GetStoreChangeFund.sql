CREATE PROCEDURE qryMMSBanking_GetStoreChangeFund(IN entityID BIGINT)
SELECT f.StoreChangeFund, f.EntityID FROM EntityFloat f WHERE f.EntityID = entityID;
