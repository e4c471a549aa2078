CREATE PROCEDURE qryMMSTransactionCashDeposit_SelectByEntityDateCashierShift(IN entityId BIGINT, IN businessDay DATETIME, IN clerkIdName VARCHAR(100), IN shiftNumber BIGINT)
SELECT d.* FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.BusinessDay = DATE(businessDay) AND d.ClerkIdName = clerkIdName AND d.ShiftNumber = shiftNumber ORDER BY d.TransactionCashDepositID LIMIT 1;
