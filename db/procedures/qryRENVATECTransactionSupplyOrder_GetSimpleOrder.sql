CREATE PROCEDURE qryRENVATECTransactionSupplyOrder_GetSimpleOrder(IN transactionSupplyOrderId BIGINT)
SELECT o.iTransaction_num AS Id, o.InvoiceNumber FROM TransactionSupplyOrder o WHERE o.iTransaction_num = transactionSupplyOrderId;
