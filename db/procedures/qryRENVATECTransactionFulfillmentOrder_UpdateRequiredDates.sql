CREATE PROCEDURE qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates(IN transactionFulfillmentOrderID BIGINT, IN requiredPickDate DATETIME, IN requiredPackDate DATETIME, IN requiredDispatchDate DATETIME)
UPDATE TransactionFulfillmentOrder f SET f.RequiredPickDate = requiredPickDate, f.RequiredPackDate = requiredPackDate, f.RequiredDispatchDate = requiredDispatchDate
WHERE f.TransactionFulfillmentOrderID = transactionFulfillmentOrderID;
