CREATE TABLE IF NOT EXISTS LoyaltySchemeCustomerBalance (
  CustomerInformationID BIGINT PRIMARY KEY,
  BenefitPoints DECIMAL(18,2) NOT NULL DEFAULT 0,
  Reason VARCHAR(200)
);
