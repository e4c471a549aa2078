CREATE PROCEDURE GeTrendSheetByStoreReportData(IN entityFilter TEXT, IN fiscalYear VARCHAR(10))
-- each chosen store's weeks of the fiscal year: net (adjusted) and gross (royalty) sales beside the same week a year earlier, cash over/under and labour cost to date, last year's labour cost of the week
SELECT w.EntityID, CONCAT(w.FiscalYear, '-', LPAD(w.PeriodNo, 2, '0')) AS WeekNumber, w.AdjustedSales, w.RoyaltySales,
  (SELECT SUM(y.NetSales) FROM TransactionSummary y WHERE y.EntityID = w.EntityID AND y.FiscalYear = fiscalYear - 1 AND y.PeriodNo = w.PeriodNo) AS PreviousYearAdjustedSales,
  (SELECT SUM(y.GrossSales) FROM TransactionSummary y WHERE y.EntityID = w.EntityID AND y.FiscalYear = fiscalYear - 1 AND y.PeriodNo = w.PeriodNo) AS PreviousYearRoyaltySales,
  (SELECT SUM(c.Amount) FROM CashOverUnder c JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo <= w.PeriodNo
    AND c.TransactionDate >= p.iPeriodBegin_dt AND c.TransactionDate < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY WHERE c.EntityID = w.EntityID) AS CashOverUnderYTD,
  (SELECT SUM(l.Cost) FROM TransactionLabour l WHERE l.EntityID = w.EntityID AND l.FiscalYear = fiscalYear AND l.PeriodNo <= w.PeriodNo) AS LaborCostYTD,
  (SELECT SUM(l.Cost) FROM TransactionLabour l WHERE l.EntityID = w.EntityID AND l.FiscalYear = fiscalYear - 1 AND l.PeriodNo = w.PeriodNo) AS Prev_LaborCost
FROM (SELECT s.EntityID, s.FiscalYear, s.PeriodNo, SUM(s.NetSales) AS AdjustedSales, SUM(s.GrossSales) AS RoyaltySales FROM TransactionSummary s
    WHERE s.FiscalYear = fiscalYear AND LOCATE(CONCAT('&[', s.EntityID, ']'), entityFilter) GROUP BY s.EntityID, s.FiscalYear, s.PeriodNo) w
ORDER BY w.EntityID, w.PeriodNo;
