CREATE TABLE IF NOT EXISTS RewardsSchemeProductGroupUpsell (
  RewardsSchemeProductGroupUpsellID BIGINT AUTO_INCREMENT PRIMARY KEY,
  RewardsSchemeID BIGINT NOT NULL,
  GroupID BIGINT NOT NULL,
  UpsellSalesItemID BIGINT NOT NULL,
  Message VARCHAR(500)
);
