CREATE PROCEDURE qryMMSTransactionCashDetail_GetByStartDate(IN entityID BIGINT, IN startDate DATETIME)
-- the day's net sales (terminal less sub-account) and its detail
SELECT d.*, d.Terminal - d.SubAccount AS NetSales FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate = DATE(startDate);
