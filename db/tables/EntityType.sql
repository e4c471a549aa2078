CREATE TABLE EntityType (
  EntityTypeID BIGINT PRIMARY KEY,
  EntityType VARCHAR(100),
  Level INT
);
