CREATE PROCEDURE qryMMSTransactionPettyCash_UpdateTransactionCashDepositID(IN entityID BIGINT, IN clerkIDName VARCHAR(100), IN openDate DATETIME, IN closeDate DATETIME, IN businessDay DATETIME, IN clerkID BIGINT,
  IN shiftNumber BIGINT, IN transactionCashDepositID BIGINT, IN byShift BOOLEAN)
UPDATE TransactionPettyCash p SET p.TransactioncashDepositId = transactionCashDepositID
WHERE p.EntityId = entityID AND (p.ClerkIDName = clerkIDName OR p.ClerkID = clerkID)
  AND IF(byShift, p.BusinessDay = businessDay AND p.ShiftNumber = shiftNumber, p.Transactiondate >= openDate AND p.Transactiondate <= closeDate);
