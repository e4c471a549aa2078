CREATE PROCEDURE qryMMSTransactionCashAccountability_GetGroupTotals(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT r.ReasonGroup, SUM(t.Amount) AS Total, COUNT(*) AS `Count`
FROM TransactionCashAccountability t JOIN CashAccountabilityReason r ON r.ReasonID = t.ReasonID
WHERE t.EntityID = entityId AND t.CashAccountabilityDate >= startDate AND t.CashAccountabilityDate < endDate + INTERVAL 1 DAY
GROUP BY r.ReasonGroup ORDER BY r.ReasonGroup;
