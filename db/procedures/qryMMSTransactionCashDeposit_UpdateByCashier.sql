CREATE PROCEDURE qryMMSTransactionCashDeposit_UpdateByCashier(IN cashDepositId BIGINT, IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN clerkName VARCHAR(100), IN clerkId INT)
UPDATE TransactionCashDeposit d SET d.StartDate = openDate, d.EndDate = closeDate, d.ClerkIdName = clerkName, d.ClerkID = clerkId
WHERE d.TransactionCashDepositID = cashDepositId AND d.EntityID = entityId;
