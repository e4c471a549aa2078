CREATE TABLE BusinessCalendarYear (
  sFiscalYear VARCHAR(10) NOT NULL PRIMARY KEY,
  iYearBegin_dt DATETIME NOT NULL,
  iYearEnd_dt DATETIME NOT NULL,
  PeriodCount INT,
  QuarterCount INT,
  MonthCount INT,
  LastSequenceCode INT,
  LastPeriodName VARCHAR(50),
  LastMonthPeriodName VARCHAR(50)
);
