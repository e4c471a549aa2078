CREATE PROCEDURE qryRENVATECTransactionFeeDetail_GetTransactionByWeekFee_ForQuicken(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN feeID BIGINT)
SELECT d.* FROM TransactionFeeDetail d
WHERE d.EntityID = entityID AND d.FiscalYear = fiscalYear AND d.TransactionDate BETWEEN startDate AND endDate AND d.FeeID = feeID
ORDER BY d.TransactionDate, d.TransactionFeeDetailID;
