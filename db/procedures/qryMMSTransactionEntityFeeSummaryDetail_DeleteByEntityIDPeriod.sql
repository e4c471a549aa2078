CREATE PROCEDURE qryMMSTransactionEntityFeeSummaryDetail_DeleteByEntityIDPeriod(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
DELETE d FROM TransactionEntityFeeSummaryDetail d JOIN TransactionEntityFeeSummary s ON s.TransactionEntityFeeSummaryID = d.TransactionEntityFeeSummaryID
WHERE s.EntityID = entityId AND s.StartDate >= startDate AND s.EndDate <= endDate;
