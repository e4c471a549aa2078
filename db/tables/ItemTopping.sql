CREATE TABLE IF NOT EXISTS ItemTopping (
  BreakSetID INT NOT NULL,
  ItemID BIGINT NOT NULL,
  ToppingCount SMALLINT,
  ToppingQty DECIMAL(19,4),
  ToppingUnit VARCHAR(20),
  PRIMARY KEY (BreakSetID, ItemID)
);
