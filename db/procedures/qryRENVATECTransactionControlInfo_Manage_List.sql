CREATE PROCEDURE qryRENVATECTransactionControlInfo_Manage_List(IN controlInfoID BIGINT, IN entityID BIGINT, IN transactionDate DATETIME, IN clerkName VARCHAR(50), IN userName VARCHAR(256))
-- the control info of the kind that the user keyed in for the clerk on the day
SELECT t.TransactionControlInfoID, t.UserName, t.TransactionDate, t.ClerkID, t.ClerkName, t.ControlInfoAmount, t.ControlInfoCount, t.EntityID FROM TransactionControlInfo t
WHERE t.ControlInfoID = controlInfoID AND t.EntityID = entityID AND t.TransactionDate >= DATE(transactionDate) AND t.TransactionDate < DATE(transactionDate) + INTERVAL 1 DAY
  AND t.ClerkName = clerkName AND t.UserName = userName
ORDER BY t.TransactionDate, t.TransactionControlInfoID;
