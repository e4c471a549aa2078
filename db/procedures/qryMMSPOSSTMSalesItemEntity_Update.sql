CREATE PROCEDURE qryMMSPOSSTMSalesItemEntity_Update(IN entityID BIGINT, IN salesItemID BIGINT, IN onPrepScreens VARCHAR(50))
UPDATE POSSTMSalesItemEntity e SET e.OnPrepScreens = onPrepScreens WHERE e.EntityID = entityID AND e.SalesItemID = salesItemID;
