CREATE PROCEDURE ArtsTransactionSummary_GetTransactionSummaryByHighwatermark(IN entityId BIGINT, IN endDate DATETIME, IN xsltManagerId BIGINT)
SELECT s.TransactionSummaryID, s.EntityID, s.TransactionDate, s.RegisterNumber, s.GrossSales, s.Tax, s.NetSales, s.Discounts, s.CustomerCount, s.FullName
FROM TransactionSummary s
WHERE s.EntityID = entityId AND s.TransactionDate <= endDate
  AND s.TransactionSummaryID > COALESCE((SELECT w.HighWatermark FROM XSLTManagerHighWatermark w WHERE w.EntityID = entityId AND w.XSLTManagerID = xsltManagerId), 0)
ORDER BY s.TransactionSummaryID;
