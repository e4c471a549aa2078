CREATE PROCEDURE GetDailyHalfHourSales_Ralvefen(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's transactions and sales (with and without tax) of the day, half hour by half hour ("HH:mm:ss" of the half hour's start)
SELECT TIME_FORMAT(SEC_TO_TIME(TIME_TO_SEC(t.TransactionTime) DIV 1800 * 1800), '%H:%i:%s') AS HalfHour, COUNT(DISTINCT t.POSTransactionID) AS Transactions, SUM(t.Sales_Incl_GST) AS Sales, SUM(t.Sales_Excl_GST) AS SalesNet
FROM TransactionSalesItem t WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(reportDate) AND t.TransactionTime < DATE(reportDate) + INTERVAL 1 DAY
GROUP BY HalfHour ORDER BY HalfHour;
