CREATE PROCEDURE qryRENVATECReportData_WeeklySalesYTD_Gross(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN prevFiscalYear VARCHAR(10), IN submittedOnly INT)
-- the store's gross sales week by week (period) of the fiscal year and to date, beside the previous fiscal year's same weeks; submittedOnly: only weeks whose banking is completed
SELECT w.PeriodNo, w.GrossSales, SUM(w.GrossSales) OVER (ORDER BY w.PeriodNo) AS GrossSalesYTD, w.PrevGrossSales, SUM(w.PrevGrossSales) OVER (ORDER BY w.PeriodNo) AS PrevGrossSalesYTD
FROM (SELECT s.PeriodNo, SUM(IF(s.FiscalYear = fiscalYear, s.GrossSales, 0)) AS GrossSales, SUM(IF(s.FiscalYear = prevFiscalYear, s.GrossSales, 0)) AS PrevGrossSales
    FROM TransactionSummary s WHERE s.EntityID = entityID AND s.FiscalYear IN (fiscalYear, prevFiscalYear)
      AND (submittedOnly = 0 OR EXISTS (SELECT 1 FROM Banking b WHERE b.EntityID = s.EntityID AND b.FiscalYear = s.FiscalYear AND b.PeriodNo = s.PeriodNo AND b.Completed))
    GROUP BY s.PeriodNo) w
ORDER BY w.PeriodNo;
