DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertProjectedOrder(IN entityID BIGINT, IN dayOfOrder DATETIME, IN startDate DATETIME, IN endDate DATETIME, IN vendorID BIGINT, IN tx_Num BIGINT,
  IN orderClassID INT, IN useItemDescription BOOLEAN)
BEGIN
  DECLARE linesBefore INT DEFAULT (SELECT COUNT(*) FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tx_Num);
  -- Lines, in inventory units, for the store's items in use from the vendor: the daily usage over the days from startDate to the order day (sales and waste in the ledger)
  -- projected over the order day to endDate, plus the safety stock, less on hand at the order day and on order; hands back the number of lines added
  DROP TEMPORARY TABLE IF EXISTS OrderSuggestion;
  CREATE TEMPORARY TABLE OrderSuggestion AS
  SELECT s.ItemID, GREATEST(s.UsageQty / GREATEST(DATEDIFF(dayOfOrder, startDate), 1) * (DATEDIFF(endDate, dayOfOrder) + 1) + s.SafetyStock - s.OnHandQty - s.OnOrderQty, 0) AS SuggestedQty,
    s.UsageQty, s.OnHandQty, s.OnOrderQty
  FROM (SELECT ei.ItemID, IFNULL(ei.SafetyStockNumber, 0) AS SafetyStock,
      IFNULL((SELECT -SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID AND t.TransactionType IN ('Sale', 'Waste')
        AND t.TransactionTime >= startDate AND t.TransactionTime < DATE(dayOfOrder)), 0) AS UsageQty,
      IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID AND t.TransactionTime < DATE(dayOfOrder)), 0) AS OnHandQty,
      IFNULL((SELECT q.fOnOrder_qty FROM ItemQty q WHERE q.EntityID = entityID AND q.ItemID = ei.ItemID), 0) AS OnOrderQty
    FROM EntityItem ei WHERE ei.EntityID = entityID AND ei.InUse) s
  WHERE s.UsageQty / GREATEST(DATEDIFF(dayOfOrder, startDate), 1) * (DATEDIFF(endDate, dayOfOrder) + 1) + s.SafetyStock > s.OnHandQty + s.OnOrderQty;
  CALL TransactionSalesOrderDetail_InsertFromSuggestion(tx_Num, entityID, vendorID, orderClassID, useItemDescription);
  SELECT COUNT(*) - linesBefore FROM TransactionSalesOrderDetail d WHERE d.TransactionSalesOrderID = tx_Num;
  DROP TEMPORARY TABLE OrderSuggestion;
END//
DELIMITER ;
