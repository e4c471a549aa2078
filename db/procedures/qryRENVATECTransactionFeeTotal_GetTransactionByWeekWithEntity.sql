CREATE PROCEDURE qryRENVATECTransactionFeeTotal_GetTransactionByWeekWithEntity(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
SELECT t.* FROM TransactionFeeTotal t
WHERE t.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.TransactionDate BETWEEN startDate AND endDate
ORDER BY t.TransactionDate, t.TransactionFeeTotalID;
