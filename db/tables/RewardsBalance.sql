CREATE TABLE IF NOT EXISTS RewardsBalance (
  CustomerInformationID BIGINT NOT NULL,
  RewardsSchemeID BIGINT NOT NULL,
  Points DOUBLE NOT NULL DEFAULT 0,
  MonetaryValue DOUBLE NOT NULL DEFAULT 0,
  TransactionCount DOUBLE NOT NULL DEFAULT 0,
  TransactionAmount DOUBLE NOT NULL DEFAULT 0,
  LastTransactionDate DATETIME,
  PRIMARY KEY (CustomerInformationID, RewardsSchemeID)
);
