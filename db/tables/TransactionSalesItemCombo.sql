CREATE TABLE IF NOT EXISTS TransactionSalesItemCombo (
  TransactionSalesItemID BIGINT PRIMARY KEY,
  ParentID BIGINT NOT NULL,
  CombinedChildPrice DECIMAL(19,4),
  ChildPrice DECIMAL(19,4),
  NotionalPrice DECIMAL(19,4),
  NotionalCost DECIMAL(19,4),
  KEY (ParentID)
);
