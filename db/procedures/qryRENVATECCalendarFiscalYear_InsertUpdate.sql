CREATE PROCEDURE qryRENVATECCalendarFiscalYear_InsertUpdate(IN calendarID INT, IN fiscalYear VARCHAR(10))
INSERT IGNORE INTO CalendarFiscalYear (CalendarID, sFiscalYear) VALUES (calendarID, fiscalYear);
