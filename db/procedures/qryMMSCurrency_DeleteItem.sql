CREATE PROCEDURE qryMMSCurrency_DeleteItem(IN currencyID BIGINT)
DELETE c FROM Currency c WHERE c.CurrencyID = currencyID;
