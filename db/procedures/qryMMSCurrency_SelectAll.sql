CREATE PROCEDURE qryMMSCurrency_SelectAll()
SELECT c.CurrencyID, c.CurrencyCode, c.Title, c.ConversionRate, c.ReportingRate, c.Symbol, c.MinorSymbol, c.MerchantCurrencyCode FROM Currency c ORDER BY c.CurrencyCode;
