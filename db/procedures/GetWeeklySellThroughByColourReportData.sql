CREATE PROCEDURE GetWeeklySellThroughByColourReportData(IN idList TEXT, IN fiscalYear VARCHAR(10), IN periodNo INT)
-- for each listed store (ids separated by commas) and item colour: units sold in the fiscal year up to the period, units on hand at the period's end and the share sold
SELECT x.EntityID, x.Colour, x.Sold, x.OnHand, 100 * x.Sold / NULLIF(x.Sold + x.OnHand, 0) AS SellThrough
FROM (SELECT t.EntityID, i.Colour, SUM(t.Quantity) AS Sold,
    (SELECT COALESCE(SUM(v.Quantity), 0) FROM InventoryTransaction v JOIN SalesItem vi ON vi.InventoryLinkID = v.ItemID JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
      WHERE v.EntityID = t.EntityID AND vi.Colour = i.Colour AND v.TransactionTime < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY) AS OnHand
  FROM TransactionSalesItem t JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
  WHERE FIND_IN_SET(t.EntityID, idList) AND t.FiscalYear = fiscalYear AND t.PeriodNo <= periodNo AND i.Colour IS NOT NULL
  GROUP BY t.EntityID, i.Colour) x
ORDER BY x.EntityID, x.Colour;
