CREATE PROCEDURE GetWeeklySellThroughBySeasonReportData(IN idList TEXT, IN fiscalYear VARCHAR(10), IN periodNo INT, IN brandName VARCHAR(100), IN split TEXT)
-- for each listed store (ids separated by commas) and season of the brand named in split (names separated by commas): units sold in the fiscal year up to the period, units on hand at the period's end and the share sold
SELECT x.EntityID, x.Season, x.Sold, x.OnHand, 100 * x.Sold / NULLIF(x.Sold + x.OnHand, 0) AS SellThrough
FROM (SELECT t.EntityID, n.Name AS Season, SUM(t.Quantity) AS Sold,
    (SELECT COALESCE(SUM(v.Quantity), 0) FROM InventoryTransaction v JOIN SalesItem vi ON vi.InventoryLinkID = v.ItemID JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
      WHERE v.EntityID = t.EntityID AND vi.SeasonID = n.SeasonID AND v.TransactionTime < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY) AS OnHand
  FROM TransactionSalesItem t JOIN SalesItem i ON i.SalesItemID = t.SalesItemID JOIN Season n ON n.SeasonID = i.SeasonID JOIN Brand b ON b.BrandID = n.BrandID
  WHERE FIND_IN_SET(t.EntityID, idList) AND t.FiscalYear = fiscalYear AND t.PeriodNo <= periodNo AND b.Brand = brandName AND FIND_IN_SET(n.Name, split)
  GROUP BY t.EntityID, n.SeasonID, n.Name) x
ORDER BY x.EntityID, x.Season;
