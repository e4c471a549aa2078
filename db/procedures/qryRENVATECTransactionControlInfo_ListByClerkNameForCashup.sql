CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListByClerkNameForCashup(IN entityID BIGINT, IN transactionDate DATETIME, IN clerkName VARCHAR(50))
SELECT t.TransactionControlInfoID, t.ControlInfoID, c.Description, t.RegisterNumber, t.ClerkID, t.ClerkName, t.TransactionDate, t.ControlInfoAmount, t.ControlInfoCount, t.TransactionCashDepositID
FROM TransactionControlInfo t LEFT JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.TransactionDate >= DATE(transactionDate) AND t.TransactionDate < DATE(transactionDate) + INTERVAL 1 DAY AND t.ClerkName = clerkName
ORDER BY c.Description, t.TransactionDate;
