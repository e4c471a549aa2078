CREATE PROCEDURE qryMMSTransactionSalesOrderDetail_UpdateNew(IN transactionSalesOrderDetailID BIGINT, IN description VARCHAR(200), IN quantity DOUBLE, IN price DECIMAL(19,4), IN taxable INT,
  IN ivQty DOUBLE, IN puQty DOUBLE, IN ivRate DOUBLE, IN puRate DOUBLE)
-- The line's description, quantity, price and tax flag, its quantity in inventory and purchase units, and the inventory units a purchase unit holds.
UPDATE TransactionSalesOrderDetail d SET d.sDescription = description, d.fOrdered_qty = quantity, d.mUnitPrice_amt = price, d.iTaxableFlag = taxable <> 0,
  d.fInIVUnit_qty = ivQty, d.fPurchaseUnit_qty = puQty, d.fConversionRate = COALESCE(ivRate / NULLIF(puRate, 0), d.fConversionRate)
WHERE d.TransactionSalesOrderDetailID = transactionSalesOrderDetailID;
