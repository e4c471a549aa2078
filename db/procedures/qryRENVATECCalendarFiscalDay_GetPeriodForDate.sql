CREATE PROCEDURE qryRENVATECCalendarFiscalDay_GetPeriodForDate(IN calendarID INT, IN givenDate DATETIME)
SELECT p.sFiscalYear, p.PeriodNo, p.PeriodName, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.MonthPeriodNo AS MonthNo, p.MonthPeriodName AS MonthName, p.QuarterNo AS iQuarter, p.SequenceCode
FROM CalendarFiscalDay d JOIN CalendarFiscalPeriod p ON p.CalendarID = d.CalendarID AND p.sFiscalYear = d.sFiscalYear AND p.PeriodNo = d.PeriodNo
WHERE d.CalendarID = calendarID AND d.DayDate = DATE(givenDate);
