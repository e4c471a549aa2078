CREATE PROCEDURE qryMMSCurrency_UpdateAll(IN currencyID BIGINT, IN currency VARCHAR(3), IN title VARCHAR(50), IN conversionRate DOUBLE, IN reportingRate DOUBLE, IN symbol VARCHAR(10))
UPDATE Currency c SET c.CurrencyCode = currency, c.Title = title, c.ConversionRate = conversionRate, c.ReportingRate = reportingRate, c.Symbol = symbol WHERE c.CurrencyID = currencyID;
