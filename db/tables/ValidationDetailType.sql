CREATE TABLE ValidationDetailType (
  ValidationDetailTypeID BIGINT PRIMARY KEY,
  Code VARCHAR(50) NOT NULL,
  ValidationCode VARCHAR(50),
  Description VARCHAR(200),
  Visible BOOLEAN
);
