CREATE PROCEDURE qryMMSCurrency_ByEntity(IN entityId BIGINT)
SELECT c.CurrencyID, c.CurrencyCode, c.Title, c.ConversionRate, c.ReportingRate, c.Symbol, c.MinorSymbol, c.MerchantCurrencyCode FROM Entity e JOIN Currency c ON c.CurrencyID = e.CurrencyID WHERE e.EntityID = entityId;
