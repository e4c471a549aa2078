DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_GetBackOrderForItem(IN entityID BIGINT, IN itemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, OUT quantity DOUBLE)
BEGIN
  -- The item's quantity on back order, in inventory units, on the store's supply orders required between the dates
  SELECT IFNULL(SUM(d.fBackorder_qty * d.fConversionRate), 0) INTO quantity FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
  WHERE o.EntityID = entityID AND d.ItemID = itemID AND o.iRequired_dt >= startDate AND o.iRequired_dt < DATE(endDate) + INTERVAL 1 DAY;
END//
DELIMITER ;
