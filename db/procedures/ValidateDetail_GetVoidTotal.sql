DROP PROCEDURE IF EXISTS ValidateDetail_GetVoidTotal;
CREATE PROCEDURE ValidateDetail_GetVoidTotal(IN EntityID BIGINT, IN DayOpen DATETIME, IN DayClose DATETIME)
SELECT IFNULL(SUM(x.Amount), 0) AS Amount, IFNULL(SUM(x.Quantity), 0) AS Quantity
FROM TransactionSummary s JOIN TransactionSalesItemVoid x ON x.TransactionSummaryID = s.TransactionSummaryID WHERE s.EntityID = EntityID AND s.TransactionDate >= DayOpen AND s.TransactionDate < DayClose;
