CREATE TABLE LocalisationDataType (
  SpecialType BIGINT PRIMARY KEY,
  Description VARCHAR(100),
  DefaultSectionName VARCHAR(100),
  DefaultSubsection VARCHAR(100)
);
