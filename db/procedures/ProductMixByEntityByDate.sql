CREATE PROCEDURE ProductMixByEntityByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the store's sales items sold between the dates, each with its share of all items sold
SELECT t.SalesItemID, i.ItemCode, i.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS NetSales, SUM(t.Sales_Incl_GST) AS GrossSales,
  100 * SUM(t.Quantity) / (SELECT SUM(a.Quantity) FROM TransactionSalesItem a WHERE a.EntityID = entityID AND a.BusinessDay BETWEEN DATE(startDate) AND DATE(endDate)) AS MixPercent
FROM TransactionSalesItem t LEFT JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(startDate) AND DATE(endDate)
GROUP BY t.SalesItemID, i.ItemCode, i.Description ORDER BY Quantity DESC, i.ItemCode;
