CREATE PROCEDURE qryMMSTransactionEntityFeeSummary_ListByEntityIDPeriod(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT s.TransactionEntityFeeSummaryID, s.EntityID, s.EntityFeeID, s.Title, s.DefaultRate, s.FeeApplyObjectName, s.FeeApplyFormula, s.IsInConcession, s.FeeNetTotal, s.FeeTax, s.FeeTotal, s.PayAmount
FROM TransactionEntityFeeSummary s WHERE s.EntityID = entityId AND s.StartDate >= startDate AND s.EndDate <= endDate ORDER BY s.TransactionEntityFeeSummaryID;
