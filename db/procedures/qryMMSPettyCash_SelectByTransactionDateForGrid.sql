CREATE PROCEDURE qryMMSPettyCash_SelectByTransactionDateForGrid(IN entityID BIGINT, IN calendarStartDate DATETIME, IN calendarEndDate DATETIME)
SELECT p.* FROM TransactionPettyCash p WHERE p.EntityId = entityID AND p.Transactiondate >= calendarStartDate AND p.Transactiondate <= calendarEndDate ORDER BY p.Transactiondate, p.TransactionpettyCashId;
