CREATE TABLE Application (
  ApplicationId BIGINT PRIMARY KEY,
  Created DATETIME
);
