CREATE TABLE EntityBrand (
  EntityID BIGINT NOT NULL,
  BrandID INT NOT NULL,
  PRIMARY KEY (EntityID, BrandID)
);
