-- the trading day's fiscal year and period in the calendar, and the day at the same place in the fiscal year prevYearsLength years before
CREATE PROCEDURE qryRENVATECReportData_DALSAVEXGetSameStoreSalesDate(IN tradingDate DATETIME, IN prevYearsLength INT, IN calendarID INT)
  WITH y AS (SELECT f.sFiscalYear, MIN(f.DayDate) AS StartDate, ROW_NUMBER() OVER (ORDER BY MIN(f.DayDate)) AS n FROM CalendarFiscalDay f WHERE f.CalendarID = calendarID GROUP BY f.sFiscalYear)
  SELECT d.DayDate AS TradingDate, d.sFiscalYear AS FiscalYear, d.PeriodNo, cy.StartDate AS YearStartDate, py.sFiscalYear AS PrevFiscalYear, py.StartDate AS PrevYearStartDate,
    py.StartDate + INTERVAL DATEDIFF(d.DayDate, cy.StartDate) DAY AS PrevYearDate
  FROM CalendarFiscalDay d JOIN y cy ON cy.sFiscalYear = d.sFiscalYear LEFT JOIN y py ON py.n = cy.n - prevYearsLength
  WHERE d.CalendarID = calendarID AND d.DayDate = DATE(tradingDate);
