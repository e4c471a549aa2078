CREATE PROCEDURE qryRENVATECCashDeposits_UpdateClerk(IN transactionControlInfoID BIGINT, IN clerkName VARCHAR(50))
UPDATE TransactionControlInfo t SET t.ClerkName = clerkName WHERE t.TransactionControlInfoID = transactionControlInfoID;
