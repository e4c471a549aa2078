CREATE PROCEDURE qryMMSAccountExport_ByAccountCateringOther(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(t.TransactionDate) AS TransactionDate, COALESCE(t.AccountTransaction, 0) AS AccountTransaction, COALESCE(t.InOutDel, 0) AS InOutDel,
       SUM(COALESCE(t.GrossSales, 0)) AS Sales_Incl_GST_EXCL, SUM(COALESCE(t.Discounts, 0)) AS Discount, SUM(COALESCE(t.Tax, 0)) AS GSTAmount, SUM(COALESCE(t.Voucher, 0)) AS Voucher,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode,
       a.glCashClearingAccountNumber, a.glDebtorClearingAccountNumber, a.glDiscountAccountNumber, a.glGSTAccountNumber, a.glSalesCateringAccountNumber,
       a.glSalesDefaultAccountNumber, a.glSalesVoucherAccountNumber, a.glUnRedeemedVoucherAccountNumber
FROM TransactionSummary t
JOIN ExportEntityAccSystemAccountClassCode c ON c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID AND c.EntityID = t.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'CashClearing' THEN a.AccountNumber END) AS glCashClearingAccountNumber, MAX(CASE WHEN m.AccountMapping = 'DebtorClearing' THEN a.AccountNumber END) AS glDebtorClearingAccountNumber, MAX(CASE WHEN m.AccountMapping = 'Discount' THEN a.AccountNumber END) AS glDiscountAccountNumber, MAX(CASE WHEN m.AccountMapping = 'GST' THEN a.AccountNumber END) AS glGSTAccountNumber, MAX(CASE WHEN m.AccountMapping = 'SalesCatering' THEN a.AccountNumber END) AS glSalesCateringAccountNumber, MAX(CASE WHEN m.AccountMapping = 'SalesDefault' THEN a.AccountNumber END) AS glSalesDefaultAccountNumber, MAX(CASE WHEN m.AccountMapping = 'SalesVoucher' THEN a.AccountNumber END) AS glSalesVoucherAccountNumber, MAX(CASE WHEN m.AccountMapping = 'UnRedeemedVoucher' THEN a.AccountNumber END) AS glUnRedeemedVoucherAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE t.TransactionDate >= startDate AND t.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR t.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(t.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY t.EntityID, DATE(t.TransactionDate), COALESCE(t.AccountTransaction, 0), COALESCE(t.InOutDel, 0)
ORDER BY DATE(t.TransactionDate), t.EntityID, COALESCE(t.AccountTransaction, 0), COALESCE(t.InOutDel, 0);
