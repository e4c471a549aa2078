CREATE TABLE Currency (
  CurrencyID BIGINT AUTO_INCREMENT PRIMARY KEY,
  CurrencyCode VARCHAR(3) NOT NULL,
  Title VARCHAR(50),
  ConversionRate DOUBLE,
  ReportingRate DOUBLE,
  Symbol VARCHAR(10),
  MinorSymbol VARCHAR(10),
  MerchantCurrencyCode VARCHAR(3)
);
