CREATE PROCEDURE qryMMSTransactionCashDeposit_ListByEntityIDDateClerkName(IN entityId BIGINT, IN cashDepositDate DATETIME, IN clerkName VARCHAR(100), IN clerkId INT)
SELECT d.* FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay >= DATE(cashDepositDate) AND d.BusinessDay < DATE(cashDepositDate) + INTERVAL 1 DAY AND (d.ClerkName = clerkName OR d.ClerkID = clerkId)
ORDER BY d.StartDate;
