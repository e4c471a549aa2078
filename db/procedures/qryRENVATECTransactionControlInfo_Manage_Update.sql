CREATE PROCEDURE qryRENVATECTransactionControlInfo_Manage_Update(IN transactionControlInfoID BIGINT, IN transactionDate DATETIME, IN clerkID BIGINT, IN clerkName VARCHAR(50),
  IN controlInfoAmount DECIMAL(19,4), IN controlInfoCount INT, IN userName VARCHAR(256), IN entityID BIGINT)
UPDATE TransactionControlInfo t SET t.TransactionDate = transactionDate, t.ClerkID = clerkID, t.ClerkName = clerkName, t.ControlInfoAmount = controlInfoAmount, t.ControlInfoCount = controlInfoCount,
  t.UserName = userName
WHERE t.TransactionControlInfoID = transactionControlInfoID AND t.EntityID = entityID;
