-- each fiscal period of the year (within its dates): the store's sales budget, its net sales, those of the same period of the year before (within that year's dates) and the variance to budget
CREATE PROCEDURE qryRENVATECReportData_SalesBudget(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startCurrYear DATETIME, IN endCurrYear DATETIME, IN lastFiscalYear VARCHAR(10),
  IN startPrevYear DATETIME, IN endPrevYear DATETIME)
SELECT d.PeriodNo, d.Budget, d.Sales, d.LastYearSales, d.Sales - d.Budget AS Variance
FROM (SELECT p.PeriodNo,
        IFNULL((SELECT SUM(b.Budget) FROM TransactionBudget b WHERE b.EntityID = entityID AND b.FiscalYear = fiscalYear AND b.PeriodNo = p.PeriodNo AND b.BudgetType = 'Sales'), 0) AS Budget,
        IFNULL((SELECT SUM(s.NetSales) FROM TransactionSummary s WHERE s.EntityID = entityID AND s.TransactionDate >= GREATEST(p.iPeriodBegin_dt, startCurrYear)
          AND s.TransactionDate < LEAST(p.iPeriodEnd_dt, endCurrYear) + INTERVAL 1 DAY), 0) AS Sales,
        IFNULL((SELECT SUM(s.NetSales) FROM TransactionSummary s JOIN PeriodDetail l ON l.sFiscalyear = lastFiscalYear AND l.PeriodNo = p.PeriodNo
          WHERE s.EntityID = entityID AND s.TransactionDate >= GREATEST(l.iPeriodBegin_dt, startPrevYear) AND s.TransactionDate < LEAST(l.iPeriodEnd_dt, endPrevYear) + INTERVAL 1 DAY), 0) AS LastYearSales
      FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.iPeriodBegin_dt <= endCurrYear AND p.iPeriodEnd_dt >= startCurrYear) d
ORDER BY d.PeriodNo;
