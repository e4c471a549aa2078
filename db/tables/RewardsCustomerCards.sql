CREATE TABLE RewardsCustomerCards (
  CardNumber VARCHAR(50) PRIMARY KEY,
  PINCode VARCHAR(20),
  CustomerInformationID BIGINT,
  EntityID BIGINT,
  DateIssued DATETIME
);
