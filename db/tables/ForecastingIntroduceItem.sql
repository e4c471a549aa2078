CREATE TABLE IF NOT EXISTS ForecastingIntroduceItem (
  ForecastingIntroduceItemID BIGINT AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(100) NOT NULL,
  SalesItemID BIGINT,
  IntroduceDateStart DATETIME,
  IntroduceDateEnd DATETIME,
  Scale DOUBLE,
  ReverseOut VARCHAR(10),
  LimitedTimeOffer VARCHAR(10),
  AboveStore VARCHAR(50),
  CopySalesItemID BIGINT,
  CopyDateStart DATETIME,
  CopyDateEnd DATETIME,
  CreatedByEntityID BIGINT
);
