CREATE PROCEDURE qryRENVATECTransactionHOBilling_Insert(IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT)
-- one head-office billing line per entity: its fee totals of the fiscal year between the period's dates
INSERT INTO TransactionHOBilling (EntityID, FiscalYear, PeriodNo, StartDate, EndDate, FeeTotal)
SELECT t.EntityID, fiscalYear, periodNo, startDate, endDate, SUM(t.FeeTotal) FROM TransactionFeeTotal t
WHERE t.FiscalYear = fiscalYear AND t.TransactionDate BETWEEN startDate AND endDate GROUP BY t.EntityID;
