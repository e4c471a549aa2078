CREATE PROCEDURE GetFromTransactionCashDepositIncludeSkims(IN entityId BIGINT, IN businessDayStart DATETIME, IN businessDayEnd DATETIME, IN receiptNo VARCHAR(50))
-- the authorised cash-ups of the days, each to be banked for its cash and the skims taken from its drawer
SELECT d.EntityID, d.EndDate AS TransactionDate, d.BusinessDay, d.PeriodNo, d.FiscalYear, receiptNo AS ReceiptNo, IFNULL(d.ClerkIdName, d.ClerkName) AS ClerkName,
  d.CashDeposit + d.Amt_Skims AS ExpectedDeposit, d.TransactionCashDepositID, 'Cash' AS `Type`
FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay >= DATE(businessDayStart) AND d.BusinessDay <= businessDayEnd AND d.IsAuthorized AND d.CashDeposit + d.Amt_Skims <> 0
ORDER BY d.EndDate, d.TransactionCashDepositID;
