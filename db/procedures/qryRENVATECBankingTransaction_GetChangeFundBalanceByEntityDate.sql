CREATE PROCEDURE qryRENVATECBankingTransaction_GetChangeFundBalanceByEntityDate(IN entityID BIGINT, IN floatDate DATETIME)
-- the store's latest float count up to the day that holds a change fund (float)
SELECT c.* FROM BankingFloatCount c WHERE c.EntityID = entityID AND c.FloatDate < DATE(floatDate) + INTERVAL 1 DAY AND IFNULL(c.`Float`, 0) <> 0
ORDER BY c.FloatDate DESC, c.FloatCountID DESC LIMIT 1;
