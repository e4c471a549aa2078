CREATE TABLE Nationality (
  NationalityID BIGINT PRIMARY KEY,
  Nationality VARCHAR(100) NOT NULL
);
