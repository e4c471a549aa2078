CREATE TABLE LocalisationData (
  LocalisationDataID BIGINT AUTO_INCREMENT PRIMARY KEY,
  CultureCode VARCHAR(20) NOT NULL DEFAULT '',
  Section VARCHAR(100),
  ResourceType VARCHAR(100) NOT NULL,
  ResourceKey VARCHAR(255) NOT NULL,
  ResourceValue TEXT,
  SpecialType BIGINT NOT NULL DEFAULT 0,
  Comment TEXT,
  Editable BOOLEAN NOT NULL DEFAULT 1,
  UNIQUE KEY (CultureCode, ResourceType, ResourceKey, SpecialType)
);
