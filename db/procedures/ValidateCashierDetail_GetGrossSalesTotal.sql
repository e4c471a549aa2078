DROP PROCEDURE IF EXISTS ValidateCashierDetail_GetGrossSalesTotal;
CREATE PROCEDURE ValidateCashierDetail_GetGrossSalesTotal(IN EntityID BIGINT, IN ClerkID BIGINT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME)
SELECT IFNULL(SUM(s.GrossSales), 0) AS Amount, COUNT(s.TransactionSummaryID) AS Quantity
FROM TransactionSummary s WHERE s.EntityID = EntityID AND s.ClerkID = ClerkID AND s.TransactionDate >= ShiftOpen AND s.TransactionDate < ShiftClose;
