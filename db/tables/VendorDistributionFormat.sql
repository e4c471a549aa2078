CREATE TABLE IF NOT EXISTS VendorDistributionFormat (
  VendorDistributionFormatID BIGINT PRIMARY KEY,
  VendorDistributionMethodID BIGINT,
  Phase INT NOT NULL DEFAULT 0,
  Name VARCHAR(100),
  XSLTString MEDIUMTEXT,
  Active BOOLEAN NOT NULL DEFAULT 1
);
