CREATE PROCEDURE GetWeeklyFood(IN entityID BIGINT, IN startDate DATETIME, IN useNet INT)
-- for the week from startDate, a line per item sales category (level 2), then its items (level 3); sales without tax when useNet, else with it
SELECT x.ProductLevel, x.RowHeading, x.ItemCode, x.Quantity, x.Sales FROM (
  SELECT 2 AS ProductLevel, c.ItemSalesCategory AS RowHeading, NULL AS ItemCode, SUM(t.Quantity) AS Quantity,
    SUM(IF(useNet, t.Sales_Excl_GST, t.Sales_Incl_GST)) AS Sales, c.SortCode, c.ItemSalesCategoryID
  FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID
  WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(startDate) AND DATE(startDate) + INTERVAL 6 DAY GROUP BY c.ItemSalesCategoryID
  UNION ALL
  SELECT 3, i.Description, i.ItemCode, SUM(t.Quantity), SUM(IF(useNet, t.Sales_Excl_GST, t.Sales_Incl_GST)), c.SortCode, c.ItemSalesCategoryID
  FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
  WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(startDate) AND DATE(startDate) + INTERVAL 6 DAY GROUP BY c.ItemSalesCategoryID, i.SalesItemID) x
ORDER BY x.SortCode, x.ItemSalesCategoryID, x.ProductLevel, x.ItemCode;
