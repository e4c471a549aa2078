DROP PROCEDURE IF EXISTS ValidateCashierDetail_GetNetSalesTotal;
CREATE PROCEDURE ValidateCashierDetail_GetNetSalesTotal(IN EntityID BIGINT, IN ClerkID BIGINT, IN ShiftOpen DATETIME, IN ShiftClose DATETIME)
SELECT IFNULL(SUM(s.NetSales), 0) AS Amount, IFNULL(SUM(s.CustomerCount), 0) AS Quantity
FROM TransactionSummary s WHERE s.EntityID = EntityID AND s.ClerkID = ClerkID AND s.TransactionDate >= ShiftOpen AND s.TransactionDate < ShiftClose;
