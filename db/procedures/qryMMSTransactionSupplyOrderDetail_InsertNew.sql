DROP PROCEDURE IF EXISTS qryMMSTransactionSupplyOrderDetail_InsertNew;
DELIMITER //
CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_InsertNew(IN iTransaction_num INT, IN itemID BIGINT, IN fOrdered_qty DECIMAL(18,4), IN sTax_cd VARCHAR(20), IN fTax_pc DECIMAL(9,4),
  IN fInIVUnit_qty DECIMAL(18,4), IN fConversionRate DECIMAL(18,6), IN entityID BIGINT, IN mSellUnitPrice_amt DECIMAL(19,4), IN vendorID BIGINT, IN sSellUnit_cd VARCHAR(20),
  IN sIVUnit_cd VARCHAR(20), IN iTaxableFlag BOOLEAN, IN vendorEntityItemID BIGINT, IN recostRequired BOOLEAN, IN addedOnReceive BOOLEAN, IN iVRate DOUBLE, OUT transactionSupplyOrderDetailID BIGINT)
BEGIN
  INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, EntityID, ItemID, VendorEntityItemID, sItem_cd, sDescription, fOrdered_qty, AuthorisedOrderQty, sSellUnit_cd, mSellUnitPrice_amt,
    mSellUnitExtended_amt, sIVUnit_cd, fInIVUnit_qty, fConversionRate, sTax_cd, fTax_pc, iTaxableFlag, AddedOnReceive)
  SELECT iTransaction_num, entityID, itemID, vendorEntityItemID, (SELECT vei.VendorCode FROM VendorEntityItem vei WHERE vei.VendorEntityItemID = vendorEntityItemID),
    i.Description, fOrdered_qty, fOrdered_qty, sSellUnit_cd, mSellUnitPrice_amt, fOrdered_qty * mSellUnitPrice_amt, sIVUnit_cd, fInIVUnit_qty, fConversionRate, sTax_cd,
    IF(iVRate >= 0, iVRate, COALESCE(fTax_pc, 0)), iTaxableFlag, addedOnReceive
  FROM Item i WHERE i.ItemID = itemID;
  SET transactionSupplyOrderDetailID = LAST_INSERT_ID();
END//
DELIMITER ;
