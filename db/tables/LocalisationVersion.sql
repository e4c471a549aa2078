CREATE TABLE LocalisationVersion (
  Version INT NOT NULL
);
