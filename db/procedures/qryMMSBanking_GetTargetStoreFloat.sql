CREATE PROCEDURE qryMMSBanking_GetTargetStoreFloat(IN entityID BIGINT)
SELECT f.TargetStoreFloat, f.EntityID FROM EntityFloat f WHERE f.EntityID = entityID;
