CREATE PROCEDURE qryMMSTransactionSupplyOrder_UpdateStatusType(IN transactionSupplyOrderId BIGINT, IN statusType INT)
UPDATE TransactionSupplyOrder o SET o.iStatus_typ = statusType WHERE o.iTransaction_num = transactionSupplyOrderId;
