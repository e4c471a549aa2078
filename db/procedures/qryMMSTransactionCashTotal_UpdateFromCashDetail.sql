CREATE PROCEDURE qryMMSTransactionCashTotal_UpdateFromCashDetail(IN fiscalYear VARCHAR(10), IN periodNo INT, IN entityId BIGINT)
-- the period's week rows take each day's detail that falls in their week
UPDATE TransactionCashDetail d JOIN TransactionCashTotal t ON t.EntityID = d.EntityID AND d.TransactionDate >= t.StartDate AND d.TransactionDate <= t.EndDate
SET d.TransactionCashTotalID = t.TransactionCashTotalID, d.FiscalYear = t.FiscalYear
WHERE t.EntityID = entityId AND t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo;
