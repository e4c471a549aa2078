CREATE PROCEDURE GetChecksFromTransactionCashDeposit(IN entityId BIGINT, IN businessDayStart DATETIME, IN businessDayEnd DATETIME, IN receiptNo VARCHAR(50))
-- the cheques of the days' authorised cash-ups
SELECT d.EntityID, d.EndDate AS TransactionDate, d.BusinessDay, d.PeriodNo, d.FiscalYear, receiptNo AS ReceiptNo, IFNULL(d.ClerkIdName, d.ClerkName) AS ClerkName, d.CheckDeposit AS ExpectedDeposit,
  d.TransactionCashDepositID, 'Cheque' AS `Type`
FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay >= DATE(businessDayStart) AND d.BusinessDay <= businessDayEnd AND d.IsAuthorized AND d.CheckDeposit <> 0
ORDER BY d.EndDate, d.TransactionCashDepositID;
