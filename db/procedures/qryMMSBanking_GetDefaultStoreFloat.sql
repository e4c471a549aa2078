CREATE PROCEDURE qryMMSBanking_GetDefaultStoreFloat(IN entityID BIGINT)
SELECT f.DefaultStoreFloat, f.EntityID FROM EntityFloat f WHERE f.EntityID = entityID;
