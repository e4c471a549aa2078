CREATE PROCEDURE DaTransactionSummary_CheckSalesExists(IN entityId BIGINT, IN start DATETIME, IN endDate DATETIME)
SELECT EXISTS (SELECT 1 FROM TransactionSummary s WHERE s.EntityID = entityId AND DATE(s.TransactionDate) BETWEEN DATE(start) AND DATE(endDate));
