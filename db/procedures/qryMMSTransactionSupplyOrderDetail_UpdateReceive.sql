DELIMITER //
CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdateReceive(IN id BIGINT, IN price DECIMAL(19,4), IN overOrder DOUBLE, IN returnedQty DOUBLE, IN receivedQty DOUBLE, IN lotNumber VARCHAR(50), IN receiveUnit VARCHAR(20))
BEGIN
  INSERT INTO TransactionReceiveLog (TransactionSupplyOrderDetailID, EntityID, PurchaseAmt, ApplyDate)
  SELECT d.TransactionSupplyOrderDetailID, o.EntityID, receivedQty - d.fShipped_qty, COALESCE(o.iApply_dt, NOW())
  FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num
  WHERE d.TransactionSupplyOrderDetailID = id AND receivedQty <> d.fShipped_qty;
  UPDATE TransactionSupplyOrderDetail d SET d.mUnitPrice_amt = price, d.mExtended_amt = price * receivedQty, d.fReturned_qty = returnedQty,
    d.fBackorder_qty = GREATEST(d.fOrdered_qty + COALESCE(overOrder, 0) - receivedQty, 0), d.LotNumber = lotNumber, d.sUnit_cd = receiveUnit, d.fShipped_qty = receivedQty
  WHERE d.TransactionSupplyOrderDetailID = id;
END//
DELIMITER ;
