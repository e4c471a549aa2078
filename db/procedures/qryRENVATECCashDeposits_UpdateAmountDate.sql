CREATE PROCEDURE qryRENVATECCashDeposits_UpdateAmountDate(IN transactionControlInfoId BIGINT, IN controlInfoAmount DOUBLE, IN transactionDate DATETIME, IN clerkName VARCHAR(50))
UPDATE TransactionControlInfo t SET t.ControlInfoAmount = controlInfoAmount, t.TransactionDate = transactionDate, t.ClerkName = clerkName WHERE t.TransactionControlInfoID = transactionControlInfoId;
