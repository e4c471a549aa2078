CREATE TABLE EntityDateFormScalarData (
  EntityID BIGINT NOT NULL,
  DateKey DATETIME NOT NULL,
  ExtraKey VARCHAR(100) NOT NULL,
  StringValue TEXT,
  FloatValue DOUBLE,
  IntegerValue INT,
  MoneyValue DECIMAL(19,4),
  PRIMARY KEY (EntityID, DateKey, ExtraKey)
);
