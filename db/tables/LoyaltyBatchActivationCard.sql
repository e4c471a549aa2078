CREATE TABLE IF NOT EXISTS LoyaltyBatchActivationCard (
  LoyaltyBatchActivationID BIGINT NOT NULL,
  CardNumber VARCHAR(50) NOT NULL,
  EntityID BIGINT,
  ActivatedDate DATETIME,
  PRIMARY KEY (LoyaltyBatchActivationID, CardNumber)
);
