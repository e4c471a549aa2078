CREATE TABLE BusinessCalendarDay (
  CalendarDay DATETIME NOT NULL PRIMARY KEY,
  sFiscalYear VARCHAR(10) NOT NULL,
  PeriodNo INT NOT NULL,
  PeriodName VARCHAR(50),
  QuarterNo INT,
  MonthPeriodName VARCHAR(50),
  MonthPeriodNo INT,
  SequenceCode INT
);
