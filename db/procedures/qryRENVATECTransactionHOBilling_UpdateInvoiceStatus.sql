CREATE PROCEDURE qryRENVATECTransactionHOBilling_UpdateInvoiceStatus(IN id BIGINT, IN status INT)
UPDATE TransactionHOBilling b SET b.InvoiceStatus = status WHERE b.TransactionHOBillingID = id;
