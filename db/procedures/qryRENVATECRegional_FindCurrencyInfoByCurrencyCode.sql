CREATE PROCEDURE qryRENVATECRegional_FindCurrencyInfoByCurrencyCode(IN currencyCode VARCHAR(3))
SELECT c.CurrencyID, c.CurrencyCode, c.Title, c.ConversionRate, c.ReportingRate, c.Symbol, c.MinorSymbol, c.MerchantCurrencyCode FROM Currency c WHERE c.CurrencyCode = currencyCode ORDER BY c.CurrencyID LIMIT 1;
