CREATE TABLE CustomerInformation (
  CustomerInformationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  CustomerPassword VARCHAR(100)
);
