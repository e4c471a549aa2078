CREATE PROCEDURE qryMMSTransactionSupplyOrder_UpdateInvoiceNumber(IN transactionSupplyOrderId BIGINT, IN invoiceNumber VARCHAR(50))
UPDATE TransactionSupplyOrder o SET o.InvoiceNumber = invoiceNumber WHERE o.iTransaction_num = transactionSupplyOrderId;
