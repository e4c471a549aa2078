DROP PROCEDURE IF EXISTS ValidateCashierDetail_GetPromoTotal;
CREATE PROCEDURE ValidateCashierDetail_GetPromoTotal(IN EntityID BIGINT, IN ClerkID BIGINT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME)
SELECT IFNULL(SUM(x.Amount), 0) AS Amount, IFNULL(SUM(x.Quantity), 0) AS Quantity
FROM TransactionSummary s JOIN TransactionPromo x ON x.TransactionSummaryID = s.TransactionSummaryID WHERE s.EntityID = EntityID AND s.ClerkID = ClerkID AND s.TransactionDate >= ShiftOpen AND s.TransactionDate < ShiftClose;
