CREATE TABLE HowHeardAbout (
  HowHeardAboutID INT PRIMARY KEY,
  HowHeardAbout VARCHAR(100) NOT NULL
);
