CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_UpdateErrorCorrect(IN id BIGINT, IN receivedPrice DECIMAL(19,4), IN receivedQty DOUBLE)
-- A received line corrected: its received quantity and price, and what they come to.
UPDATE TransactionSupplyOrderDetail d SET d.fShipped_qty = receivedQty, d.mSellUnitPrice_amt = receivedPrice, d.mSellUnitExtended_amt = receivedPrice * receivedQty,
  d.fInIVUnit_qty = receivedQty * d.fConversionRate
WHERE d.TransactionSupplyOrderDetailID = id;
