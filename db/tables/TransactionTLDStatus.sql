CREATE TABLE TransactionTLDStatus (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  NewTransactions BOOLEAN NOT NULL DEFAULT FALSE,
  PRIMARY KEY (EntityID, BusinessDay)
);
