CREATE PROCEDURE qryMMSTransactionCashDeposit_UpdateByCashierFinancialRadiant(IN cashDepositId BIGINT, IN entityId BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN businessDay DATETIME,
  IN clerkName VARCHAR(100), IN clerkId INT, IN shiftNumber BIGINT, IN considerServiceCharge BOOLEAN)
UPDATE TransactionCashDeposit d SET d.StartDate = openDate, d.EndDate = closeDate, d.BusinessDay = businessDay, d.ClerkIdName = clerkName, d.ClerkID = clerkId, d.ShiftNumber = shiftNumber,
  d.ServiceChargeIncluded = considerServiceCharge
WHERE d.TransactionCashDepositID = cashDepositId AND d.EntityID = entityId;
