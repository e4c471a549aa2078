CREATE PROCEDURE qryMMSCurrency_GetByID(IN currencyID BIGINT)
SELECT * FROM Currency WHERE Currency.CurrencyID = currencyID;
