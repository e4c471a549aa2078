CREATE PROCEDURE qryRENVATECCalendarFiscalPeriod_ListByFiscalYear(IN calendarID INT, IN fiscalYear VARCHAR(10))
SELECT p.sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM CalendarFiscalPeriod p WHERE p.CalendarID = calendarID AND p.sFiscalYear = fiscalYear ORDER BY p.PeriodNo;
