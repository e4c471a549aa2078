CREATE PROCEDURE qryRENVATECTransactionControlInfo_ListByEntityControlInfoDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.*, c.Description FROM TransactionControlInfo t LEFT JOIN ControlInfo c ON c.ControlInfoID = t.ControlInfoID
WHERE t.EntityID = entityID AND t.TransactionDate >= startDate AND t.TransactionDate <= endDate ORDER BY c.Description, t.TransactionDate;
