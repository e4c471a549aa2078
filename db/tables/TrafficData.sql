CREATE TABLE IF NOT EXISTS TrafficData (
  EntityID BIGINT NOT NULL,
  BusinessDay DATETIME NOT NULL,
  ReadingMinutes INT NOT NULL,
  TrafficCount INT NOT NULL,
  PRIMARY KEY (EntityID, BusinessDay, ReadingMinutes)
);
