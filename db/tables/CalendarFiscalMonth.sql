CREATE TABLE CalendarFiscalMonth (
  CalendarID INT NOT NULL,
  sFiscalYear VARCHAR(10) NOT NULL,
  MonthNo INT NOT NULL,
  MonthName VARCHAR(50),
  PRIMARY KEY (CalendarID, sFiscalYear, MonthNo)
);
