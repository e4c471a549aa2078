CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_Update(IN id BIGINT, IN description VARCHAR(200), IN quantity DOUBLE, IN price DECIMAL(19,4), IN taxable INT, IN iVQty DOUBLE, IN iVRate DOUBLE,
  IN vendorShippedQty DOUBLE, IN orderedQuantity DOUBLE, IN backOrderedQty DOUBLE)
-- The line's description, ordered, shipped (quantity, in inventory units iVQty), vendor-shipped and back-ordered quantities, its price and value, taxable flag and tax rate (a negative rate keeps the line's)
UPDATE TransactionSupplyOrderDetail d SET d.sDescription = description, d.fOrdered_qty = orderedQuantity, d.fShipped_qty = quantity, d.fInIVUnit_qty = iVQty, d.VendorShippedQty = vendorShippedQty,
  d.fBackorder_qty = backOrderedQty, d.mUnitPrice_amt = price, d.mExtended_amt = price * quantity, d.iTaxableFlag = taxable <> 0, d.fTax_pc = IF(iVRate >= 0, iVRate, d.fTax_pc)
WHERE d.TransactionSupplyOrderDetailID = id;
