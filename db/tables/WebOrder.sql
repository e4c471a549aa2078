CREATE TABLE IF NOT EXISTS WebOrder (
  WebOrderID VARCHAR(50) PRIMARY KEY,
  CustomerInformationID BIGINT,
  CurrencyID BIGINT,
  GoldCardNumber VARCHAR(50)
);
