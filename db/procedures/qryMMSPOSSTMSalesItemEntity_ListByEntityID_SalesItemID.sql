CREATE PROCEDURE qryMMSPOSSTMSalesItemEntity_ListByEntityID_SalesItemID(IN entityID BIGINT, IN salesItemID BIGINT)
SELECT e.EntityID, e.SalesItemID, e.OnPrepScreens FROM POSSTMSalesItemEntity e WHERE e.EntityID = entityID AND e.SalesItemID = salesItemID;
