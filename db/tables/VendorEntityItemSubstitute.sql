CREATE TABLE IF NOT EXISTS VendorEntityItemSubstitute (
  VendorEntityItemSubstituteID BIGINT AUTO_INCREMENT PRIMARY KEY,
  VendorEntityItemID BIGINT NOT NULL,
  SubstituteVendorEntityItemID BIGINT NOT NULL,
  Priority INT NOT NULL DEFAULT 0
);
