CREATE TABLE IF NOT EXISTS RewardsSchemeProductUpsell (
  RewardsSchemeProductUpsellID BIGINT AUTO_INCREMENT PRIMARY KEY,
  RewardsSchemeID BIGINT NOT NULL,
  SalesItemID BIGINT NOT NULL,
  UpsellSalesItemID BIGINT NOT NULL,
  Message VARCHAR(500)
);
