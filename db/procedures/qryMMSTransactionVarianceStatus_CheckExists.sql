CREATE PROCEDURE qryMMSTransactionVarianceStatus_CheckExists(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN itemClassID BIGINT)
SELECT s.* FROM TransactionVarianceStatus s
WHERE s.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.StartDate = startDate AND s.EndDate = endDate AND s.ItemClassID = itemClassID
ORDER BY s.TransactionVarianceStatusId;
