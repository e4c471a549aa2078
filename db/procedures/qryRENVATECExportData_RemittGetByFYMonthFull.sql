CREATE PROCEDURE qryRENVATECExportData_RemittGetByFYMonthFull(IN fiscalYear VARCHAR(10), IN calendarMonth VARCHAR(10))
-- every fee total of the fiscal year's month
SELECT t.* FROM TransactionFeeTotal t
WHERE t.FiscalYear = fiscalYear AND t.CalendarMonth = calendarMonth ORDER BY t.EntityID, t.TransactionDate, t.TransactionFeeTotalID;
