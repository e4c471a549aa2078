CREATE PROCEDURE qryMMSTransactionCashDeposit_Lookup(IN entityID BIGINT, IN clerkName VARCHAR(100), IN startDate DATETIME, IN endDate DATETIME, IN registerNumber INT)
SELECT d.* FROM TransactionCashDeposit d
WHERE d.EntityID = entityID AND d.ClerkName = clerkName AND d.StartDate = startDate AND d.EndDate = endDate AND d.RegisterNumber = registerNumber ORDER BY d.TransactionCashDepositID LIMIT 1;
