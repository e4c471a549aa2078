CREATE TABLE IF NOT EXISTS CharacteristicValue (
  CharacteristicValueID INT AUTO_INCREMENT PRIMARY KEY,
  CharacteristicID BIGINT NOT NULL,
  CharacteristicValue VARCHAR(100) NOT NULL
);
