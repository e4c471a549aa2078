CREATE PROCEDURE qryMMSTransactionSupplyOrderDetail_InsertOnceOffNew(IN iTransaction_num INT, IN itemID BIGINT, IN fOrdered_qty DECIMAL(18,4), IN sTax_cd VARCHAR(20), IN fTax_pc DECIMAL(9,4),
  IN fInIVUnit_qty DECIMAL(18,4), IN fConversionRate DECIMAL(18,6), IN entityID BIGINT, IN mSellUnitPrice_amt DECIMAL(19,4), IN vendorID BIGINT, IN sSellUnit_cd VARCHAR(20),
  IN sIVUnit_cd VARCHAR(20), IN iVRate DOUBLE)
-- A once-off line on the supply order, under the vendor's code of the item when the vendor has one, else the item's code; the tax rate as in qryMMSTransactionSupplyOrderDetail_InsertNew
INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, EntityID, ItemID, sItem_cd, sDescription, fOrdered_qty, AuthorisedOrderQty, sSellUnit_cd, mSellUnitPrice_amt,
  mSellUnitExtended_amt, sIVUnit_cd, fInIVUnit_qty, fConversionRate, sTax_cd, fTax_pc)
SELECT iTransaction_num, entityID, itemID, COALESCE((SELECT MIN(vi.VendorCode) FROM VendorItem vi WHERE vi.VendorID = vendorID AND vi.ItemID = itemID), i.ItemCode), i.Description,
  fOrdered_qty, fOrdered_qty, sSellUnit_cd, mSellUnitPrice_amt, fOrdered_qty * mSellUnitPrice_amt, sIVUnit_cd, fInIVUnit_qty, fConversionRate, sTax_cd, IF(iVRate >= 0, iVRate, COALESCE(fTax_pc, 0))
FROM Item i WHERE i.ItemID = itemID;
