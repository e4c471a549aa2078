CREATE TABLE GroupMap (
  GroupMapID BIGINT PRIMARY KEY,
  SecurityCategoryID INT NOT NULL,
  MapField INT NOT NULL,
  MapBit BIGINT NOT NULL,
  Description VARCHAR(200),
  ProprietaryKey VARCHAR(100)
);
