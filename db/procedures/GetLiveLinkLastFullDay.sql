CREATE PROCEDURE GetLiveLinkLastFullDay(IN entityID BIGINT)
-- the store's last full trading day (the latest day before the day of its latest transaction): its net sales and customers
SELECT s.EntityID, DATE(s.TransactionDate) AS LastFullDay, SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s
WHERE s.EntityID = entityID AND DATE(s.TransactionDate) = (SELECT MAX(DATE(d.TransactionDate)) FROM TransactionSummary d WHERE d.EntityID = entityID
    AND d.TransactionDate < (SELECT DATE(MAX(l.TransactionDate)) FROM TransactionSummary l WHERE l.EntityID = entityID))
GROUP BY s.EntityID, DATE(s.TransactionDate);
