CREATE PROCEDURE qryMMSTransactionSalesOrder_CheckYourReferenceExist(IN vendorID BIGINT, IN yourReference VARCHAR(50))
SELECT EXISTS (SELECT 1 FROM TransactionSalesOrder so WHERE so.VendorID = vendorID AND so.sYourReference = yourReference) AS ReferenceExists;
