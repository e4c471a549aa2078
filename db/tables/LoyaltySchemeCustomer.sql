CREATE TABLE IF NOT EXISTS LoyaltySchemeCustomer (
  CustomerInformationID BIGINT PRIMARY KEY,
  LoyaltySchemeID BIGINT NOT NULL,
  StartDate DATETIME
);
