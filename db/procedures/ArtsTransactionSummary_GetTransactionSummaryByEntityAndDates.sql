DROP PROCEDURE IF EXISTS ArtsTransactionSummary_GetTransactionSummaryByEntityAndDates;
CREATE PROCEDURE ArtsTransactionSummary_GetTransactionSummaryByEntityAndDates(IN entityId BIGINT, IN businessDay DATETIME)
-- the entity's transactions of the business day, in time order
SELECT s.TransactionSummaryID, s.EntityID, s.TransactionDate, s.RegisterNumber, s.GrossSales, s.Tax, s.NetSales, s.Discounts, s.CustomerCount, s.FullName
FROM TransactionSummary s
WHERE s.EntityID = entityId AND s.TransactionDate >= DATE(businessDay) AND s.TransactionDate < DATE(businessDay) + INTERVAL 1 DAY
ORDER BY s.TransactionDate, s.TransactionSummaryID;
