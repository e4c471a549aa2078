CREATE PROCEDURE GetFromTransactionCashDepositPolling(IN entityId BIGINT, IN businessDayStart DATETIME, IN businessDayEnd DATETIME, IN receiptNo VARCHAR(50))
-- the cash-ups of the days as the POS polled them, authorised or not, each to be banked for its cash
SELECT d.EntityID, d.EndDate AS TransactionDate, d.BusinessDay, d.PeriodNo, d.FiscalYear, receiptNo AS ReceiptNo, IFNULL(d.ClerkIdName, d.ClerkName) AS ClerkName, d.CashDeposit AS ExpectedDeposit,
  d.TransactionCashDepositID, 'Cash' AS `Type`
FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay >= DATE(businessDayStart) AND d.BusinessDay <= businessDayEnd AND d.CashDeposit <> 0
ORDER BY d.EndDate, d.TransactionCashDepositID;
