CREATE PROCEDURE GetRollingThreeDayFoodSales(IN entityID BIGINT, IN tradingDate DATETIME, IN inclTax BOOLEAN)
-- GetRollingThreeDayFood(InclTax)'s rows: for the three days to tradingDate, a line per item sales category (level 2), then its items day by day (level 3); sales without or with tax
SELECT x.ProductLevel, x.RowHeading, x.ItemCode, x.TradingDate, x.Quantity, x.Sales FROM (
  SELECT 2 AS ProductLevel, c.ItemSalesCategory AS RowHeading, NULL AS ItemCode, NULL AS TradingDate, SUM(t.Quantity) AS Quantity,
    SUM(IF(inclTax, t.Sales_Incl_GST, t.Sales_Excl_GST)) AS Sales, c.SortCode, c.ItemSalesCategoryID
  FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID
  WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(tradingDate) - INTERVAL 2 DAY AND DATE(tradingDate) GROUP BY c.ItemSalesCategoryID
  UNION ALL
  SELECT 3, i.Description, i.ItemCode, DATE(t.BusinessDay), SUM(t.Quantity), SUM(IF(inclTax, t.Sales_Incl_GST, t.Sales_Excl_GST)), c.SortCode, c.ItemSalesCategoryID
  FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
  WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(tradingDate) - INTERVAL 2 DAY AND DATE(tradingDate) GROUP BY c.ItemSalesCategoryID, i.SalesItemID, DATE(t.BusinessDay)) x
ORDER BY x.SortCode, x.ItemSalesCategoryID, x.ProductLevel, x.ItemCode, x.TradingDate;
