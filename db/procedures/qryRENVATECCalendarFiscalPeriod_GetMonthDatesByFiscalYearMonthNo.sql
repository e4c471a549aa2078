CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_GetMonthDatesByFiscalYearMonthNo(IN calendarID INT, IN fiscalYear VARCHAR(10), IN monthNo INT)
SELECT p.sFiscalYear, p.MonthPeriodNo AS MonthNo, MIN(p.MonthPeriodName) AS MonthName, MIN(p.QuarterNo) AS iQuarter, MIN(p.iPeriodBegin_dt) AS iPeriodBegin_dt, MAX(p.iPeriodEnd_dt) AS iPeriodEnd_dt
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND p.sFiscalYear = fiscalYear AND p.MonthPeriodNo = monthNo
GROUP BY p.sFiscalYear, p.MonthPeriodNo;
