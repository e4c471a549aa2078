CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_AddToOrderQty(IN transactionSupplyOrderDetailID BIGINT, IN orderQtyToAdd DOUBLE)
UPDATE TransactionSupplyOrderDetail d SET d.fInIVUnit_qty = (d.fOrdered_qty + orderQtyToAdd) * d.fConversionRate, d.mSellUnitExtended_amt = (d.fOrdered_qty + orderQtyToAdd) * d.mSellUnitPrice_amt,
  d.AuthorisedOrderQty = d.AuthorisedOrderQty + orderQtyToAdd, d.fOrdered_qty = d.fOrdered_qty + orderQtyToAdd
WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID;
