CREATE PROCEDURE GetDailyDashboard_PromotionPerformance(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's promotions of the day by promotion type: how many were given and their amount
SELECT p.PromoTypeID, t.Description, COUNT(*) AS Promotions, SUM(p.Quantity) AS Quantity, SUM(p.Amount) AS Amount
FROM TransactionPromo p JOIN TransactionSummary s ON s.TransactionSummaryID = p.TransactionSummaryID LEFT JOIN PromoType t ON t.PromoTypeID = p.PromoTypeID
WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(reportDate) AND s.TransactionDate < DATE(reportDate) + INTERVAL 1 DAY
GROUP BY p.PromoTypeID, t.Description ORDER BY Amount DESC;
