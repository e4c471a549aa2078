CREATE TABLE StoreFloat (
  EntityID BIGINT NOT NULL,
  FloatNumber INT NOT NULL,
  AddedDate DATETIME,
  RemovedDay DATETIME,
  PRIMARY KEY (EntityID, FloatNumber)
);
