CREATE TABLE EntityCashupSettings (
  CashUpSettingsID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  PRIMARY KEY (CashUpSettingsID, EntityID)
);
