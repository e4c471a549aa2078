CREATE PROCEDURE qryRENVATECExportData_RemittGetByFYMonth(IN fiscalYear VARCHAR(10), IN calendarMonth VARCHAR(10))
-- each entity's fee totals of the fiscal year's month
SELECT t.EntityID, SUM(t.FeeNetTotal) AS FeeNetTotal, SUM(t.FeeTax) AS FeeTax, SUM(t.FeeTotal) AS FeeTotal FROM TransactionFeeTotal t
WHERE t.FiscalYear = fiscalYear AND t.CalendarMonth = calendarMonth GROUP BY t.EntityID ORDER BY t.EntityID;
