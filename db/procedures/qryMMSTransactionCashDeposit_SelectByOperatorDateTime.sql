CREATE PROCEDURE qryMMSTransactionCashDeposit_SelectByOperatorDateTime(IN entityId BIGINT, IN cashDepositDate DATETIME, IN `type` VARCHAR(10), IN operatorId INT, IN shiftNumber BIGINT)
-- the operator's deposit of the type that covers the time
SELECT d.* FROM TransactionCashDeposit d
WHERE d.EntityID = entityId AND d.ClerkID = operatorId AND d.`Type` = `type` AND d.ShiftNumber = shiftNumber AND d.StartDate <= cashDepositDate AND d.EndDate >= cashDepositDate
ORDER BY d.TransactionCashDepositID LIMIT 1;
