CREATE PROCEDURE qryRENVATECTransactionControlInfo_GetForDeletionsAndReductions(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN clerkName VARCHAR(50))
SELECT t.TransactionControlInfoID, t.EntityID, t.TransactionDate, t.ClerkName, t.ControlInfoAmount, t.ControlInfoID
FROM TransactionControlInfo t JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.TransactionDate >= startDate AND t.TransactionDate <= endDate AND t.ClerkName = clerkName AND c.Description IN ('Deletions', 'Reductions')
ORDER BY t.TransactionDate;
