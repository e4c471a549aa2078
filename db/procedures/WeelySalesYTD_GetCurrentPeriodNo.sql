CREATE PROCEDURE WeelySalesYTD_GetCurrentPeriodNo(IN entityID BIGINT)
-- the period of the store's latest trading day
SELECT s.PeriodNo FROM TransactionSummary s WHERE s.EntityID = entityID AND s.PeriodNo IS NOT NULL ORDER BY s.TransactionDate DESC LIMIT 1;
