CREATE TABLE IF NOT EXISTS CookerDefinition (
  CookerDefinitionID BIGINT AUTO_INCREMENT PRIMARY KEY,
  CookerName VARCHAR(255),
  ItemID BIGINT,
  MinQty DOUBLE,
  MaxQty DOUBLE,
  CookTime DOUBLE,
  Capacity DOUBLE,
  Preference INT
);
