CREATE PROCEDURE qryMMSReport_MasterVoucher(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN variantValue VARCHAR(50))
  -- the store's vouchers of the type (variant) banked from startDate to endDate, day by day
  SELECT v.BankingVoucherReconID, v.EntityID, v.TransactionDate, v.VoucherType, v.Amount, v.AmountCollected, v.Variance, v.Collected FROM BankingVoucherRecon v
  WHERE v.EntityID = entityID AND DATE(v.TransactionDate) BETWEEN DATE(startDate) AND DATE(endDate) AND v.VoucherType = variantValue
  ORDER BY v.TransactionDate, v.BankingVoucherReconID;
