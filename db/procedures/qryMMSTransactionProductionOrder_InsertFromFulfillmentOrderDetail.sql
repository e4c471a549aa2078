DELIMITER //
CREATE PROCEDURE qryMMSTransactionProductionOrder_InsertFromFulfillmentOrderDetail(IN transactionFulfillmentOrderDetailId BIGINT, IN quantity DOUBLE, IN entityID BIGINT, IN fullName VARCHAR(100))
BEGIN
  -- A production order at the store for the quantity of the fulfillment line's item, required for the order's dispatch, noted on the line; its id, 0 when the line is unknown
  INSERT INTO TransactionProductionOrder (TransactionFulfillmentOrderID, TransactionFulfillmentOrderDetailID, EntityID, ItemID, Quantity, RequiredDate, CreateDate, CreatedBy)
  SELECT d.TransactionFulfillmentOrderID, d.TransactionFulfillmentOrderDetailID, entityID, d.ItemID, quantity, o.RequiredDispatchDate, NOW(), fullName
  FROM TransactionFulfillmentOrderDetail d JOIN TransactionFulfillmentOrder o ON o.TransactionFulfillmentOrderID = d.TransactionFulfillmentOrderID
  WHERE d.TransactionFulfillmentOrderDetailID = transactionFulfillmentOrderDetailId;
  IF ROW_COUNT() > 0 THEN
    UPDATE TransactionFulfillmentOrderDetail d SET d.GeneratedProductionOrderID = LAST_INSERT_ID(), d.HasGeneratedProductionOrder = TRUE
    WHERE d.TransactionFulfillmentOrderDetailID = transactionFulfillmentOrderDetailId;
    SELECT LAST_INSERT_ID();
  ELSE
    SELECT 0;
  END IF;
END//
DELIMITER ;
