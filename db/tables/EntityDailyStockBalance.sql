CREATE TABLE IF NOT EXISTS EntityDailyStockBalance (
  EntityID BIGINT PRIMARY KEY,
  LastBusinessDay DATETIME NOT NULL,
  LastSentBusinessDay DATETIME NOT NULL,
  BlockedUntilBusinessDay DATETIME
);
