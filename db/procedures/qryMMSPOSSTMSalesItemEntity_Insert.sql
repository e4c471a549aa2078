CREATE PROCEDURE qryMMSPOSSTMSalesItemEntity_Insert(IN entityID BIGINT, IN salesItemID BIGINT, IN onPrepScreens VARCHAR(50))
INSERT INTO POSSTMSalesItemEntity (EntityID, SalesItemID, OnPrepScreens) VALUES (entityID, salesItemID, onPrepScreens);
