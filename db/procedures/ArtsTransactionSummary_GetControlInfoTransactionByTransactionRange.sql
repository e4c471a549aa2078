CREATE PROCEDURE ArtsTransactionSummary_GetControlInfoTransactionByTransactionRange(IN entityId BIGINT, IN reportGroup VARCHAR(50), IN minTransactionSummaryId BIGINT, IN maxTransactionSummaryId BIGINT)
SELECT c.POSTransactionID AS TransactionSummaryID, c.EntityID, c.TransactionDate, c.RegisterNumber, SUM(c.ControlInfoAmount) AS NetSales, c.ClerkName AS FullName
FROM TransactionControlInfo c JOIN ControlInfo i ON i.ControlInfoID = c.ControlInfoID
WHERE c.EntityID = entityId AND i.ReportGroup = reportGroup AND c.POSTransactionID BETWEEN minTransactionSummaryId AND maxTransactionSummaryId
GROUP BY c.POSTransactionID, c.EntityID, c.TransactionDate, c.RegisterNumber, c.ClerkName
ORDER BY c.POSTransactionID;
