CREATE TABLE EntityFloatCountSettings (
  FloatCountSettingsID INT NOT NULL,
  EntityID BIGINT NOT NULL PRIMARY KEY
);
