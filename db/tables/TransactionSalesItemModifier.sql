CREATE TABLE IF NOT EXISTS TransactionSalesItemModifier (
  TransactionSalesItemID BIGINT PRIMARY KEY,
  ParentID BIGINT NOT NULL,
  KEY (ParentID)
);
