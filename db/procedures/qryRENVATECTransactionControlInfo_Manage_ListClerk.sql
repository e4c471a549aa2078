CREATE PROCEDURE qryRENVATECTransactionControlInfo_Manage_ListClerk(IN controlInfoID BIGINT, IN entityID BIGINT, IN transactionDate DATETIME)
-- the clerks with control info of the kind on the day
SELECT DISTINCT t.ClerkID, t.ClerkName FROM TransactionControlInfo t
WHERE t.ControlInfoID = controlInfoID AND t.EntityID = entityID AND t.TransactionDate >= DATE(transactionDate) AND t.TransactionDate < DATE(transactionDate) + INTERVAL 1 DAY
ORDER BY t.ClerkName;
