CREATE TABLE Customisation (
  CustomisationFunction INT NOT NULL,
  EntityID BIGINT NOT NULL DEFAULT 0,
  CustomisationValue BIGINT,
  PRIMARY KEY (CustomisationFunction, EntityID)
);
