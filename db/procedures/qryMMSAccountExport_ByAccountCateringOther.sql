CREATE PROCEDURE qryMMSAccountExport_ByAccountCateringOther(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(t.TransactionDate) AS TransactionDate, COALESCE(t.AccountTransaction, 0) AS AccountTransaction, COALESCE(t.InOutDel, 0) AS InOutDel,
       SUM(COALESCE(t.GrossSales, 0)) AS Sales_Incl_GST_EXCL, SUM(COALESCE(t.Discounts, 0)) AS Discount, SUM(COALESCE(t.Tax, 0)) AS GSTAmount, SUM(COALESCE(t.Voucher, 0)) AS Voucher,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode,
       a.glCashClearingAccountNumber, a.glDebtorClearingAccountNumber, a.glDiscountAccountNumber, a.glGSTAccountNumber, a.glSalesCateringAccountNumber,
       a.glSalesDefaultAccountNumber, a.glSalesVoucherAccountNumber, a.glUnRedeemedVoucherAccountNumber
FROM TransactionSummary t
JOIN ExportEntityAccSystemAccountClass c ON c.EntityID = t.EntityID AND c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID
JOIN ExportEntityAccSystem a ON a.ExportEntityID = c.ExportEntityID AND a.AccSystemID = c.AccSystemID
WHERE t.TransactionDate >= startDate AND t.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND (entityID = 0 OR t.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(t.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY t.EntityID, DATE(t.TransactionDate), COALESCE(t.AccountTransaction, 0), COALESCE(t.InOutDel, 0)
ORDER BY DATE(t.TransactionDate), t.EntityID, COALESCE(t.AccountTransaction, 0), COALESCE(t.InOutDel, 0);
