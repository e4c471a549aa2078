CREATE PROCEDURE GetByMerchantCurrencyCode(IN merchantCurrencyCode VARCHAR(3))
SELECT c.CurrencyID, c.CurrencyCode, c.Title, c.ConversionRate, c.ReportingRate, c.Symbol, c.MinorSymbol, c.MerchantCurrencyCode FROM Currency c WHERE c.MerchantCurrencyCode = merchantCurrencyCode ORDER BY c.CurrencyID LIMIT 1;
