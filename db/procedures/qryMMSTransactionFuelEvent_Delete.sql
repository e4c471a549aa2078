CREATE PROCEDURE qryMMSTransactionFuelEvent_Delete(IN transactionFuelEventId BIGINT)
DELETE f FROM TransactionFuelEvent f WHERE f.TransactionFuelEventID = transactionFuelEventId;
