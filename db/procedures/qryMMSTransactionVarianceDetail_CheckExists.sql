CREATE PROCEDURE qryMMSTransactionVarianceDetail_CheckExists(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN salesItemID BIGINT)
SELECT d.* FROM TransactionVarianceDetail d
WHERE d.EntityID = entityID AND d.FiscalYear = fiscalYear AND d.StartDate = startDate AND d.EndDate = endDate AND d.SalesItemID = salesItemID
ORDER BY d.TransactionVarianceDetailId;
