DELIMITER //
CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdatePurchaseReturn(IN id BIGINT, IN price DECIMAL(19,4), IN returnedQty DOUBLE)
BEGIN
  INSERT INTO TransactionReceiveLog (TransactionSupplyOrderDetailID, EntityID, PurchaseAmt, ApplyDate)
  SELECT d.TransactionSupplyOrderDetailID, o.EntityID, -returnedQty, NOW()
  FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num WHERE d.TransactionSupplyOrderDetailID = id;
  UPDATE TransactionSupplyOrderDetail d SET d.fReturned_qty = d.fReturned_qty + returnedQty, d.mUnitPrice_amt = price WHERE d.TransactionSupplyOrderDetailID = id;
END//
DELIMITER ;
