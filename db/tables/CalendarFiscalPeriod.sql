CREATE TABLE CalendarFiscalPeriod (
  CalendarFiscalPeriodID BIGINT AUTO_INCREMENT PRIMARY KEY,
  CalendarID INT NOT NULL,
  sFiscalYear VARCHAR(10) NOT NULL,
  PeriodNo INT NOT NULL,
  PeriodName VARCHAR(50),
  iPeriodBegin_dt DATETIME NOT NULL,
  iPeriodEnd_dt DATETIME NOT NULL,
  QuarterNo INT,
  MonthPeriodName VARCHAR(50),
  MonthPeriodNo INT,
  SequenceCode INT
);
