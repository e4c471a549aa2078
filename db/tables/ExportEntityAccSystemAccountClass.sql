CREATE TABLE ExportEntityAccSystemAccountClass (
  ExportEntityID BIGINT NOT NULL,
  AccSystemID BIGINT NOT NULL,
  EntityID BIGINT NOT NULL,
  AccountClass VARCHAR(50),
  eCompanyNumber VARCHAR(20),
  eCountryCode VARCHAR(10),
  eBrandID BIGINT,
  eCostCenter VARCHAR(20),
  eStateCode VARCHAR(20),
  debtorAccountNumber VARCHAR(50),
  PRIMARY KEY (ExportEntityID, AccSystemID, EntityID)
);
