DELIMITER //
CREATE PROCEDURE CloneSupplyOrderDetail(IN id BIGINT, IN oldId BIGINT, IN transactionSupplyOrderDetailId BIGINT)
BEGIN
  -- The line of the old order copied onto the new order id, as ordered (nothing shipped, returned or back-ordered yet); the copy's id, 0 when the line is not on the old order
  INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, EntityID, ItemID, VendorEntityItemID, sItem_cd, sDescription, fOrdered_qty, AuthorisedOrderQty, sSellUnit_cd, mSellUnitPrice_amt,
    mSellUnitExtended_amt, mUnitPrice_amt, sIVUnit_cd, fInIVUnit_qty, fConversionRate, sTax_cd, fTax_pc, iTaxableFlag, SortOrder)
  SELECT id, d.EntityID, d.ItemID, d.VendorEntityItemID, d.sItem_cd, d.sDescription, d.fOrdered_qty, d.AuthorisedOrderQty, d.sSellUnit_cd, d.mSellUnitPrice_amt, d.mSellUnitExtended_amt,
    d.mUnitPrice_amt, d.sIVUnit_cd, d.fInIVUnit_qty, d.fConversionRate, d.sTax_cd, d.fTax_pc, d.iTaxableFlag, d.SortOrder
  FROM TransactionSupplyOrderDetail d WHERE d.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailId AND d.iTransaction_num = oldId;
  SELECT IF(ROW_COUNT() > 0, LAST_INSERT_ID(), 0) AS TransactionSupplyOrderDetailID;
END//
DELIMITER ;
