CREATE PROCEDURE qryRENVATECPeriodDetail_GetMinMaxDateByFiscalYearMonthNo(IN fiscalYear VARCHAR(10), IN monthNo INT)
SELECT MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = monthNo;
