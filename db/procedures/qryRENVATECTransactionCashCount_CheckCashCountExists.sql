CREATE PROCEDURE qryRENVATECTransactionCashCount_CheckCashCountExists(IN entityId BIGINT, IN storeDate DATETIME, IN clerkName VARCHAR(100))
SELECT COUNT(*) FROM TransactionCashCount c WHERE c.EntityID = entityId AND DATE(c.`TimeStamp`) = DATE(storeDate) AND c.ClerkName = clerkName;
