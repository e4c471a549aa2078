CREATE TABLE IF NOT EXISTS RewardsSchemeProductGroup (
  RewardsSchemeProductGroupID BIGINT AUTO_INCREMENT PRIMARY KEY,
  RewardsSchemeID BIGINT NOT NULL,
  GroupID BIGINT NOT NULL,
  RewardValue DOUBLE
);
