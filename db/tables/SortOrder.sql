CREATE TABLE SortOrder (
  VendorID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  SortColumn INT NOT NULL,
  SortDirection INT NOT NULL DEFAULT 0,
  PRIMARY KEY (VendorID, EntityID)
);
