CREATE PROCEDURE qryMMSBanking_CashierOverShort(IN businessDay DATETIME, IN entityId BIGINT)
-- each cashier's cash over (short when below 0) of the business day
SELECT IFNULL(d.ClerkIdName, d.ClerkName) AS ClerkName, d.ClerkID, SUM(d.CashDeposit) AS CashDeposit, SUM(d.CashOver) AS CashOver
FROM TransactionCashDeposit d WHERE d.EntityID = entityId AND d.BusinessDay = DATE(businessDay)
GROUP BY IFNULL(d.ClerkIdName, d.ClerkName), d.ClerkID ORDER BY ClerkName;
