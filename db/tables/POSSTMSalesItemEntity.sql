CREATE TABLE POSSTMSalesItemEntity (
  EntityID BIGINT NOT NULL,
  SalesItemID BIGINT NOT NULL,
  OnPrepScreens VARCHAR(50),
  PRIMARY KEY (EntityID, SalesItemID)
);
