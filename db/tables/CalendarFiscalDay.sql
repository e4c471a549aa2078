CREATE TABLE CalendarFiscalDay (
  CalendarID INT NOT NULL,
  sFiscalYear VARCHAR(10) NOT NULL,
  DayDate DATETIME NOT NULL,
  PeriodNo INT NOT NULL,
  PRIMARY KEY (CalendarID, DayDate)
);
