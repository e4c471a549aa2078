CREATE TABLE RewardsCustomerCards (
  CardNumber VARCHAR(50) PRIMARY KEY,
  PINCode VARCHAR(20),
  CustomerInformationID BIGINT,
  EntityID BIGINT,
  DateIssued DATETIME,
  ActualStatus INT NOT NULL DEFAULT 3,
  ActualStatusReason INT NOT NULL DEFAULT 4,
  NewLoyaltySchemeID BIGINT,
  ActivationDate DATETIME,
  Comment VARCHAR(1000),
  DateExpires DATETIME,
  CurrencyID BIGINT
);
