CREATE PROCEDURE qryRENVATECTransactionCashCount_GetLastStartingFloatForUser(IN entityId BIGINT, IN storeDate DATETIME, IN userId BIGINT, IN useBusinessDayLogic BOOLEAN)
-- the user's latest starting-float count up to the day
SELECT c.* FROM TransactionCashCount c JOIN TransactionCashDeposit d ON d.StartingFloatCountRefID = c.TransactionCashCountID
WHERE d.EntityID = entityId AND c.UserID = userId AND IF(useBusinessDayLogic, d.BusinessDay <= DATE(storeDate), d.StartDate < DATE(storeDate) + INTERVAL 1 DAY)
ORDER BY c.`TimeStamp` DESC, c.TransactionCashCountID DESC LIMIT 1;
