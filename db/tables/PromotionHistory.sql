CREATE TABLE IF NOT EXISTS PromotionHistory (
  PromotionHistoryID BIGINT AUTO_INCREMENT PRIMARY KEY,
  SystemEmployeeID BIGINT NOT NULL,
  EffectiveDate DATETIME,
  Action VARCHAR(50),
  ToJobID BIGINT,
  Notes TEXT,
  AuthorisedBy VARCHAR(256)
);
