CREATE TABLE CalendarFiscalYear (
  CalendarID INT NOT NULL,
  sFiscalYear VARCHAR(10) NOT NULL,
  PRIMARY KEY (CalendarID, sFiscalYear)
);
