CREATE TABLE SalesItemPackSize (
  SalesItemPackSizeID BIGINT AUTO_INCREMENT PRIMARY KEY,
  SalesItemPackSize VARCHAR(50) NOT NULL,
  Description VARCHAR(100)
);
