CREATE TABLE IF NOT EXISTS VendorEntityStandardOrderDetail (
  VendorEntityStandardOrderDetailID BIGINT AUTO_INCREMENT PRIMARY KEY,
  VendorEntityStandardOrderID BIGINT NOT NULL,
  VendorID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  ItemID BIGINT NOT NULL,
  VendorEntityItemID BIGINT,
  StandardOrderQty DOUBLE NOT NULL DEFAULT 0,
  SortOrder INT NOT NULL DEFAULT 0
);
