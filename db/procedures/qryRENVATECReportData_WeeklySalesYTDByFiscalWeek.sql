CREATE PROCEDURE qryRENVATECReportData_WeeklySalesYTDByFiscalWeek(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN prevFiscalYear VARCHAR(10), IN periodNo INT, IN submittedOnly INT)
-- the store's net and gross sales of the week (period) and of the fiscal year to it, beside the previous fiscal year's; submittedOnly: only weeks whose banking is completed
SELECT periodNo AS PeriodNo, SUM(IF(s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo, s.NetSales, 0)) AS NetSales, SUM(IF(s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo, s.GrossSales, 0)) AS GrossSales,
  SUM(IF(s.FiscalYear = fiscalYear, s.NetSales, 0)) AS NetSalesYTD, SUM(IF(s.FiscalYear = prevFiscalYear AND s.PeriodNo = periodNo, s.NetSales, 0)) AS PrevNetSales,
  SUM(IF(s.FiscalYear = prevFiscalYear, s.NetSales, 0)) AS PrevNetSalesYTD
FROM TransactionSummary s
WHERE s.EntityID = entityID AND s.FiscalYear IN (fiscalYear, prevFiscalYear) AND s.PeriodNo <= periodNo
  AND (submittedOnly = 0 OR EXISTS (SELECT 1 FROM Banking b WHERE b.EntityID = s.EntityID AND b.FiscalYear = s.FiscalYear AND b.PeriodNo = s.PeriodNo AND b.Completed));
