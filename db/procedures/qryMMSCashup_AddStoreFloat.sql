CREATE PROCEDURE qryMMSCashup_AddStoreFloat(IN entityID BIGINT)
-- the store's next float number
INSERT INTO StoreFloat (EntityID, FloatNumber, AddedDate)
SELECT entityID, IFNULL(MAX(f.FloatNumber), 0) + 1, NOW() FROM StoreFloat f WHERE f.EntityID = entityID;
