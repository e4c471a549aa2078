CREATE PROCEDURE ValidateDetail_GetNetSalesTotal(IN EntityID BIGINT, IN CalendarDay DATETIME)
-- the business day's net sales and customer count as its daily cash detail holds them
SELECT IFNULL(SUM(d.Terminal - d.SubAccount), 0) AS Amount, IFNULL(SUM(d.CustomerCount), 0) AS Quantity
FROM TransactionCashDetail d WHERE d.EntityID = EntityID AND d.TransactionDate = DATE(CalendarDay);
