CREATE TABLE Users (
  UserID BIGINT PRIMARY KEY,
  UserName VARCHAR(256) NOT NULL,
  FirstName VARCHAR(100),
  LastName VARCHAR(100),
  DisplayName VARCHAR(200),
  Email VARCHAR(256),
  EntityID BIGINT,
  EmployeeID BIGINT,
  EmployeeNumber VARCHAR(50),
  PersonId BIGINT,
  Password VARCHAR(128),
  CountryID BIGINT,
  SkinId INT,
  Culture VARCHAR(20)
);
