CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListOtherUnPaid(IN entityID BIGINT, IN currentDate DATETIME)
-- the store's POS control info up to the day that no cash-up has taken yet
SELECT t.TransactionControlInfoID, t.ControlInfoID, c.Description, t.RegisterNumber, t.ClerkName, t.TransactionDate, t.ControlInfoAmount, t.ControlInfoCount
FROM TransactionControlInfo t LEFT JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.TransactionDate < DATE(currentDate) + INTERVAL 1 DAY AND t.TransactionCashDepositID IS NULL ORDER BY t.TransactionDate;
