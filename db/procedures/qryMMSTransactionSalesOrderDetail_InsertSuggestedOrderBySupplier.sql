DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderBySupplier(IN entityID BIGINT, IN vendorID BIGINT, IN tX_Num BIGINT, IN orderClassID INT, IN useItemDescription BOOLEAN)
BEGIN
  -- Lines, in inventory units, for the store's items in use from the vendor whose on hand (the ledger) and on order are at or below the reorder level: up to the maximum level
  DROP TEMPORARY TABLE IF EXISTS OrderSuggestion;
  CREATE TEMPORARY TABLE OrderSuggestion AS
  SELECT s.ItemID, GREATEST(s.MaxLevel - s.OnHandQty - s.OnOrderQty, 0) AS SuggestedQty, 0E0 AS UsageQty, s.OnHandQty, s.OnOrderQty
  FROM (SELECT ei.ItemID, IFNULL(ei.MaxLevel_qty, 0) AS MaxLevel, IFNULL(ei.ReorderLevel_qty, 0) AS ReorderLevel,
      IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID), 0) AS OnHandQty,
      IFNULL((SELECT q.fOnOrder_qty FROM ItemQty q WHERE q.EntityID = entityID AND q.ItemID = ei.ItemID), 0) AS OnOrderQty
    FROM EntityItem ei WHERE ei.EntityID = entityID AND ei.InUse) s
  WHERE s.OnHandQty + s.OnOrderQty <= s.ReorderLevel AND s.MaxLevel > s.OnHandQty + s.OnOrderQty;
  CALL TransactionSalesOrderDetail_InsertFromSuggestion(tX_Num, entityID, vendorID, orderClassID, useItemDescription);
  DROP TEMPORARY TABLE OrderSuggestion;
END//
DELIMITER ;
