CREATE TABLE IF NOT EXISTS ItemQty (
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  fOnOrder_qty DOUBLE NOT NULL DEFAULT 0,
  fVendorShipped_qty DOUBLE NOT NULL DEFAULT 0,
  BuildToLevel_qty DOUBLE,
  MinLevel_qty DOUBLE,
  MaxLevel_qty DOUBLE,
  ReorderLevel_qty DOUBLE,
  AuthorisedBy VARCHAR(100),
  fCommitted_qty DOUBLE NOT NULL DEFAULT 0,
  PRIMARY KEY (EntityID, ItemID)
);
