DROP PROCEDURE IF EXISTS ValidateDetail_GetRefundTotal;
CREATE PROCEDURE ValidateDetail_GetRefundTotal(IN EntityID BIGINT, IN DayOpen DATETIME, IN DayClose DATETIME)
SELECT IFNULL(SUM(s.GrossSales), 0) AS Amount, COUNT(x.TransactionRefundID) AS Quantity
FROM TransactionSummary s JOIN TransactionRefund x ON x.TransactionSummaryID = s.TransactionSummaryID WHERE s.EntityID = EntityID AND s.TransactionDate >= DayOpen AND s.TransactionDate < DayClose;
