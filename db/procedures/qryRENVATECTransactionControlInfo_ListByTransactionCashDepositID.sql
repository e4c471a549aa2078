CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListByTransactionCashDepositID(IN transactionCashDepositID BIGINT)
SELECT t.TransactionControlInfoID, t.ControlInfoID, c.Description, t.RegisterNumber, t.ClerkName, t.TransactionDate, t.ControlInfoAmount, t.ControlInfoCount
FROM TransactionControlInfo t LEFT JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.TransactionCashDepositID = transactionCashDepositID ORDER BY c.Description, t.TransactionDate;
