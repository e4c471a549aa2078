CREATE PROCEDURE qryRENVATECTransactionCashCount_GetStartingFloats(IN entityId BIGINT, IN storeDate DATETIME, IN useBusinessDayLogic BOOLEAN)
-- the starting-float counts of the day's cash-ups
SELECT c.*, d.TransactionCashDepositID, d.ClerkName AS DepositClerkName, d.RegisterNumber FROM TransactionCashCount c JOIN TransactionCashDeposit d ON d.StartingFloatCountRefID = c.TransactionCashCountID
WHERE d.EntityID = entityId AND IF(useBusinessDayLogic, d.BusinessDay = DATE(storeDate), d.StartDate >= DATE(storeDate) AND d.StartDate < DATE(storeDate) + INTERVAL 1 DAY)
ORDER BY c.`TimeStamp`, c.TransactionCashCountID;
