DROP PROCEDURE IF EXISTS ValidateCashierDetail_GetDiscountTotal;
CREATE PROCEDURE ValidateCashierDetail_GetDiscountTotal(IN EntityID BIGINT, IN ClerkID BIGINT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME)
SELECT IFNULL(SUM(x.Amount), 0) AS Amount, IFNULL(SUM(x.Quantity), 0) AS Quantity
FROM TransactionSummary s JOIN TransactionDiscount x ON x.TransactionSummaryID = s.TransactionSummaryID WHERE s.EntityID = EntityID AND s.ClerkID = ClerkID AND s.TransactionDate >= ShiftOpen AND s.TransactionDate < ShiftClose;
