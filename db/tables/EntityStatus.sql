CREATE TABLE EntityStatus (
  EntityID BIGINT PRIMARY KEY,
  Status INT,
  sFiscalYear VARCHAR(10),
  PeriodNo INT
);
