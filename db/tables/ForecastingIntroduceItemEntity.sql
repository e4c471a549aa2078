CREATE TABLE IF NOT EXISTS ForecastingIntroduceItemEntity (
  ForecastingIntroduceItemID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  PRIMARY KEY (ForecastingIntroduceItemID, EntityID)
);
