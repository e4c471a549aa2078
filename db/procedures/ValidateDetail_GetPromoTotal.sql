DROP PROCEDURE IF EXISTS ValidateDetail_GetPromoTotal;
CREATE PROCEDURE ValidateDetail_GetPromoTotal(IN EntityID BIGINT, IN DayOpen DATETIME, IN DayClose DATETIME)
SELECT IFNULL(SUM(x.Amount), 0) AS Amount, IFNULL(SUM(x.Quantity), 0) AS Quantity
FROM TransactionSummary s JOIN TransactionPromo x ON x.TransactionSummaryID = s.TransactionSummaryID WHERE s.EntityID = EntityID AND s.TransactionDate >= DayOpen AND s.TransactionDate < DayClose;
