DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertSuggestedOrderByLeadTimeBySupplier(IN entityID BIGINT, IN vendorID BIGINT, IN tX_Num BIGINT, IN orderClassID INT, IN startDate DATETIME,
  IN endDate DATETIME, IN daysInMonth INT, IN leadTime INT, IN orderFreq INT, IN useItemDescription BOOLEAN)
BEGIN
  -- Lines, in inventory units, for the store's items in use from the vendor: the usage between the dates (sales and waste in the ledger) spread over daysInMonth days,
  -- times the lead time and order frequency in days, plus the safety stock, less on hand and on order
  DROP TEMPORARY TABLE IF EXISTS OrderSuggestion;
  CREATE TEMPORARY TABLE OrderSuggestion AS
  SELECT s.ItemID, GREATEST(s.UsageQty / GREATEST(daysInMonth, 1) * (leadTime + orderFreq) + s.SafetyStock - s.OnHandQty - s.OnOrderQty, 0) AS SuggestedQty, s.UsageQty, s.OnHandQty, s.OnOrderQty
  FROM (SELECT ei.ItemID, IFNULL(ei.SafetyStockNumber, 0) AS SafetyStock,
      IFNULL((SELECT -SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID AND t.TransactionType IN ('Sale', 'Waste')
        AND t.TransactionTime >= startDate AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY), 0) AS UsageQty,
      IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID), 0) AS OnHandQty,
      IFNULL((SELECT q.fOnOrder_qty FROM ItemQty q WHERE q.EntityID = entityID AND q.ItemID = ei.ItemID), 0) AS OnOrderQty
    FROM EntityItem ei WHERE ei.EntityID = entityID AND ei.InUse) s
  WHERE s.UsageQty / GREATEST(daysInMonth, 1) * (leadTime + orderFreq) + s.SafetyStock > s.OnHandQty + s.OnOrderQty;
  CALL TransactionSalesOrderDetail_InsertFromSuggestion(tX_Num, entityID, vendorID, orderClassID, useItemDescription);
  DROP TEMPORARY TABLE OrderSuggestion;
END//
DELIMITER ;
