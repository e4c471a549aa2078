DROP PROCEDURE IF EXISTS ValidateCashierDetail_GetTaxTotal;
CREATE PROCEDURE ValidateCashierDetail_GetTaxTotal(IN EntityID BIGINT, IN ClerkID BIGINT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME)
SELECT IFNULL(SUM(s.Tax), 0) AS Amount, COUNT(s.TransactionSummaryID) AS Quantity
FROM TransactionSummary s WHERE s.EntityID = EntityID AND s.ClerkID = ClerkID AND s.TransactionDate >= ShiftOpen AND s.TransactionDate < ShiftClose;
