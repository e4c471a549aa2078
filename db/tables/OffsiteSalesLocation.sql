CREATE TABLE IF NOT EXISTS OffsiteSalesLocation (
  OffsiteSalesLocationID BIGINT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  Description VARCHAR(100)
);
