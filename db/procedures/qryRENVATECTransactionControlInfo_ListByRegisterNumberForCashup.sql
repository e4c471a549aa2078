CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListByRegisterNumberForCashup(IN entityID BIGINT, IN transactionDate DATETIME, IN registerNumber INT, IN useBusinessDayLogic BOOLEAN)
SELECT t.TransactionControlInfoID, t.ControlInfoID, c.Description, t.RegisterNumber, t.ClerkID, t.ClerkName, t.TransactionDate, t.ControlInfoAmount, t.ControlInfoCount, t.TransactionCashDepositID
FROM TransactionControlInfo t LEFT JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.RegisterNumber = registerNumber
  AND IF(useBusinessDayLogic, t.BusinessDay = DATE(transactionDate), t.TransactionDate >= DATE(transactionDate) AND t.TransactionDate < DATE(transactionDate) + INTERVAL 1 DAY)
ORDER BY c.Description, t.TransactionDate;
