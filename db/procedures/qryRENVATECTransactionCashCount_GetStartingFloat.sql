CREATE PROCEDURE qryRENVATECTransactionCashCount_GetStartingFloat(IN entityId BIGINT, IN storeDate DATETIME, IN clerkName VARCHAR(100), IN useBusinessDayLogic BOOLEAN)
-- the clerk's starting-float count of the day: the count that the clerk's cash-up of the day starts from
SELECT c.*, d.TransactionCashDepositID FROM TransactionCashCount c JOIN TransactionCashDeposit d ON d.StartingFloatCountRefID = c.TransactionCashCountID
WHERE d.EntityID = entityId AND d.ClerkName = clerkName
  AND IF(useBusinessDayLogic, d.BusinessDay = DATE(storeDate), d.StartDate >= DATE(storeDate) AND d.StartDate < DATE(storeDate) + INTERVAL 1 DAY)
ORDER BY c.`TimeStamp` DESC, c.TransactionCashCountID DESC;
