CREATE TABLE IF NOT EXISTS TransactionFuelEvent (
  TransactionFuelEventID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  EventTypeID SMALLINT NOT NULL,
  EventCategory VARCHAR(50),
  SalesItemID BIGINT,
  EntityTankID BIGINT,
  EntityPumpID BIGINT,
  TransactionTime DATETIME NOT NULL,
  BusinessDay DATETIME NOT NULL,
  `Value` DECIMAL(19,4),
  OldValue DECIMAL(19,4),
  EventDetail VARCHAR(500),
  OperatorID BIGINT
);
