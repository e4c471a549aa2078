CREATE PROCEDURE qryMMSEntity_GetCurrency(IN entityId BIGINT)
SELECT c.CurrencyCode, c.Symbol, c.MinorSymbol FROM Entity e JOIN Currency c ON c.CurrencyID = e.CurrencyID WHERE e.EntityID = entityId;
