CREATE TABLE CashAccountabilityReason (
  ReasonID BIGINT PRIMARY KEY,
  Reason VARCHAR(100) NOT NULL,
  ReasonGroup VARCHAR(100),
  `Type` VARCHAR(50)
);
