CREATE PROCEDURE qryMMSTransactionEntityPaymentSummary_DeleteByEntityIDPeriod(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
DELETE p FROM TransactionEntityPaymentSummary p WHERE p.EntityID = entityId AND p.StartDate >= startDate AND p.EndDate <= endDate;
