CREATE PROCEDURE qryMMSCurrency_Insert(IN currency VARCHAR(3), IN title VARCHAR(50), IN conversionRate DOUBLE, IN reportingRate DOUBLE, IN symbol VARCHAR(10))
INSERT INTO Currency (CurrencyCode, Title, ConversionRate, ReportingRate, Symbol) VALUES (currency, title, conversionRate, reportingRate, symbol);
