CREATE PROCEDURE WeelySalesYTD_GetWeeklySalesYTDList(IN multipleEntityIDs TEXT, IN fiscalYear VARCHAR(10), IN submittedOnly INT)
-- the weeks (periods) of the fiscal year that each listed store (ids separated by commas) traded in, with their net sales; submittedOnly: only weeks whose banking is completed
SELECT s.EntityID, s.FiscalYear, s.PeriodNo, CONCAT(s.FiscalYear, '-', LPAD(s.PeriodNo, 2, '0')) AS WeekNumber, SUM(s.NetSales) AS AdjustedSales
FROM TransactionSummary s
WHERE FIND_IN_SET(s.EntityID, REPLACE(multipleEntityIDs, ' ', '')) AND s.FiscalYear = fiscalYear
  AND (submittedOnly = 0 OR EXISTS (SELECT 1 FROM Banking b WHERE b.EntityID = s.EntityID AND b.FiscalYear = s.FiscalYear AND b.PeriodNo = s.PeriodNo AND b.Completed))
GROUP BY s.EntityID, s.FiscalYear, s.PeriodNo ORDER BY s.EntityID, s.PeriodNo;
