CREATE PROCEDURE qryMMSTransactionSalesOrder_UpdateAppliedCount(IN entityID BIGINT, IN id BIGINT)
UPDATE TransactionSalesOrder so SET so.AppliedCount = so.AppliedCount + 1 WHERE so.TransactionSalesOrderID = id AND so.EntityID = entityID;
