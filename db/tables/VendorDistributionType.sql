CREATE TABLE IF NOT EXISTS VendorDistributionType (
  VendorDistributionTypeID BIGINT PRIMARY KEY,
  VendorDistributionType VARCHAR(50) NOT NULL
);
