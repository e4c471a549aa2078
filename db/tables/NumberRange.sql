CREATE TABLE IF NOT EXISTS NumberRange (
  NumberRangeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  NumberRangeTypeID BIGINT NOT NULL,
  Description VARCHAR(200),
  NumberRangePrefix VARCHAR(20),
  LowerLimit VARCHAR(50),
  UpperLimit VARCHAR(50),
  CurrentValue DECIMAL(19,4)
);
