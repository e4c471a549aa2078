DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_InsertEasyOrderBySupplier(IN tX_Num BIGINT, IN entityID BIGINT, IN orderClassID INT, IN vendorID BIGINT, IN useItemDescription BOOLEAN)
BEGIN
  -- Empty lines for the store's easy-order items in use that the vendor (0: any, each from its first vendor at the store) supplies there
  DROP TEMPORARY TABLE IF EXISTS OrderSuggestion;
  CREATE TEMPORARY TABLE OrderSuggestion AS
  SELECT ei.ItemID, 0E0 AS SuggestedQty, 0E0 AS UsageQty, IFNULL((SELECT SUM(t.Quantity) FROM InventoryTransaction t WHERE t.EntityID = entityID AND t.ItemID = ei.ItemID), 0) AS OnHandQty,
    IFNULL((SELECT q.fOnOrder_qty FROM ItemQty q WHERE q.EntityID = entityID AND q.ItemID = ei.ItemID), 0) AS OnOrderQty
  FROM EntityItem ei WHERE ei.EntityID = entityID AND ei.InUse AND ei.EasyOrderFlag;
  CALL TransactionSalesOrderDetail_InsertFromSuggestion(tX_Num, entityID, vendorID, orderClassID, useItemDescription);
  DROP TEMPORARY TABLE OrderSuggestion;
END//
DELIMITER ;
