CREATE PROCEDURE qryMMSTransactionSupplyOrder_ShippingConfirmation(IN id BIGINT, IN invoiceNumber VARCHAR(50), IN updateStatus BOOLEAN)
UPDATE TransactionSupplyOrder o SET o.InvoiceNumber = COALESCE(invoiceNumber, o.InvoiceNumber), o.iStatus_typ = IF(updateStatus, 1, o.iStatus_typ)
WHERE o.iTransaction_num = id;
