CREATE TABLE CustomerInformation (
  CustomerInformationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  CustomerPassword VARCHAR(100),
  TenantID BIGINT NOT NULL DEFAULT 0,
  CustomerName VARCHAR(200),
  Active BOOLEAN NOT NULL DEFAULT TRUE,
  EmployeeNumber VARCHAR(50)
);
