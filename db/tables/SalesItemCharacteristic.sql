CREATE TABLE SalesItemCharacteristic (
  SalesItemID BIGINT NOT NULL,
  CharacteristicValueID INT NOT NULL,
  PRIMARY KEY (SalesItemID, CharacteristicValueID)
);
