CREATE PROCEDURE qryRENVATECEntityItem_UpdateStockTakeSortOrder(IN entityID BIGINT, IN itemID BIGINT, IN sortOrder INT)
UPDATE EntityItem e SET e.StockTakeSortOrder = sortOrder WHERE e.EntityID = entityID AND e.ItemID = itemID;
