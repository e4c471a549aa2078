CREATE TABLE EntityCharacteristic (
  EntityID BIGINT NOT NULL,
  CharacteristicValueID INT NOT NULL,
  PRIMARY KEY (EntityID, CharacteristicValueID)
);
