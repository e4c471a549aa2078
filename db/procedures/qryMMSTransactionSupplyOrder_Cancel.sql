CREATE PROCEDURE qryMMSTransactionSupplyOrder_Cancel(IN transactionSupplyOrderId BIGINT, IN fullName VARCHAR(100))
UPDATE TransactionSupplyOrder o SET o.sStatus = 'Cancelled', o.CancelledBy = fullName
WHERE o.iTransaction_num = transactionSupplyOrderId AND o.sStatus NOT IN ('Received', 'Invoiced', 'Cancelled');
