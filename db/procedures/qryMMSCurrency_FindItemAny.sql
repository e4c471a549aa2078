CREATE PROCEDURE qryMMSCurrency_FindItemAny(IN currencyCode VARCHAR(3))
SELECT Currency.CurrencyID FROM Currency WHERE Currency.CurrencyCode = currencyCode ORDER BY Currency.CurrencyID LIMIT 1;
