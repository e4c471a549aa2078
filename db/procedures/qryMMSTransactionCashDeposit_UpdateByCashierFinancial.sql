CREATE PROCEDURE qryMMSTransactionCashDeposit_UpdateByCashierFinancial(IN cashDepositId BIGINT, IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN clerkIdName VARCHAR(100),
  IN clerkId INT, IN businessDay DATETIME, IN shiftNumber BIGINT, IN byShift BOOLEAN)
UPDATE TransactionCashDeposit d SET d.StartDate = openDate, d.EndDate = closeDate, d.ClerkIdName = clerkIdName, d.ClerkID = clerkId, d.BusinessDay = businessDay,
  d.ShiftNumber = IF(byShift, shiftNumber, d.ShiftNumber)
WHERE d.TransactionCashDepositID = cashDepositId AND d.EntityID = entityId;
