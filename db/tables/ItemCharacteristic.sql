CREATE TABLE ItemCharacteristic (
  ItemID BIGINT NOT NULL,
  CharacteristicValueID INT NOT NULL,
  PRIMARY KEY (ItemID, CharacteristicValueID)
);
