CREATE TABLE IF NOT EXISTS EntityItemDailyStockBalance (
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  LastBusinessDay DATETIME NOT NULL,
  LastSentCorrectionBusinessDay DATETIME NOT NULL DEFAULT '1900-01-01',
  PRIMARY KEY (EntityID, ItemID)
);
