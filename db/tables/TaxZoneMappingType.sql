CREATE TABLE IF NOT EXISTS TaxZoneMappingType (
  TaxZoneMappingTypeID INT PRIMARY KEY,
  TaxZoneMappingType VARCHAR(50) NOT NULL
);
