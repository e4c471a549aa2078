CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_InsertGeneric(IN iTransaction_typ INT, IN iTransaction_num INT, IN iDetail_num INT, IN iStatus_typ INT, IN sItem_cd VARCHAR(50),
  IN sLocation_cd VARCHAR(50), IN iApply_dt DATETIME, IN iEntry_dt DATETIME, IN sDescription VARCHAR(200), IN fOrdered_qty DECIMAL(18,4), IN fShipped_qty DECIMAL(18,4),
  IN fBackorder_qty DECIMAL(18,4), IN fReturned_qty DECIMAL(18,4), IN sSellUnit_cd VARCHAR(20), IN mSellUnitPrice_amt DECIMAL(19,4), IN mSellUnitExtended_amt DECIMAL(19,4),
  IN sUnit_cd VARCHAR(20), IN mUnitPrice_amt DECIMAL(19,4), IN mExtended_amt DECIMAL(19,4), IN sTax_cd VARCHAR(20), IN sJob_cd VARCHAR(50), IN sRevenueAcct_cd VARCHAR(50),
  IN mCost_amt DECIMAL(19,4), IN mTax_amt DECIMAL(19,4), IN fTax_pc DECIMAL(9,4), IN mDiscount_amt DECIMAL(19,4), IN fDiscount_pc DECIMAL(9,4), IN sIVUnit_cd VARCHAR(20),
  IN fInIVUnit_qty DECIMAL(18,4), IN iItem_typ INT, IN fConversionRate DECIMAL(18,6), IN iLine_id BIGINT, IN iKit_id BIGINT, IN iSourceDetail_num INT, IN entityID BIGINT,
  IN itemID BIGINT, IN supplyOrderDate DATETIME, IN iTaxableFlag BOOLEAN, IN sortOrder INT, IN authorisedOrderQty DECIMAL(18,4), IN vendorShippedQty DECIMAL(18,4), IN iVRate DOUBLE,
  IN transactionSupplyOrderDetailID BIGINT)
-- A supply order line with every field given (the id given when it is not yet taken, else a new one); the tax rate given when it is not negative, as in
-- qryMMSTransactionSupplyOrderDetail_InsertNew; MinValue dates mean none
INSERT INTO TransactionSupplyOrderDetail (TransactionSupplyOrderDetailID, iTransaction_typ, iTransaction_num, iDetail_num, iStatus_typ, sItem_cd, sLocation_cd, iApply_dt, iEntry_dt,
  sDescription, fOrdered_qty, fShipped_qty, fBackorder_qty, fReturned_qty, sSellUnit_cd, mSellUnitPrice_amt, mSellUnitExtended_amt, sUnit_cd, mUnitPrice_amt, mExtended_amt, sTax_cd,
  sJob_cd, sRevenueAcct_cd, mCost_amt, mTax_amt, fTax_pc, mDiscount_amt, fDiscount_pc, sIVUnit_cd, fInIVUnit_qty, iItem_typ, fConversionRate, iLine_id, iKit_id, iSourceDetail_num,
  EntityID, ItemID, SupplyOrderDate, iTaxableFlag, SortOrder, AuthorisedOrderQty, VendorShippedQty)
SELECT IF(transactionSupplyOrderDetailID > 0 AND NOT EXISTS (SELECT 1 FROM TransactionSupplyOrderDetail x WHERE x.TransactionSupplyOrderDetailID = transactionSupplyOrderDetailID),
    transactionSupplyOrderDetailID, NULL), iTransaction_typ, iTransaction_num, iDetail_num, iStatus_typ, sItem_cd, sLocation_cd, NULLIF(iApply_dt, '0001-01-01'),
  NULLIF(iEntry_dt, '0001-01-01'), sDescription, IFNULL(fOrdered_qty, 0), IFNULL(fShipped_qty, 0), IFNULL(fBackorder_qty, 0), IFNULL(fReturned_qty, 0), sSellUnit_cd,
  IFNULL(mSellUnitPrice_amt, 0), IFNULL(mSellUnitExtended_amt, 0), sUnit_cd, IFNULL(mUnitPrice_amt, 0), IFNULL(mExtended_amt, 0), sTax_cd, sJob_cd, sRevenueAcct_cd, mCost_amt, mTax_amt,
  IF(iVRate >= 0, iVRate, IFNULL(fTax_pc, 0)), mDiscount_amt, fDiscount_pc, sIVUnit_cd, IFNULL(fInIVUnit_qty, 0), iItem_typ, IFNULL(fConversionRate, 1), iLine_id, iKit_id,
  iSourceDetail_num, entityID, itemID, NULLIF(supplyOrderDate, '0001-01-01'), IFNULL(iTaxableFlag, 0), IFNULL(sortOrder, 0), IFNULL(authorisedOrderQty, 0), IFNULL(vendorShippedQty, 0);
