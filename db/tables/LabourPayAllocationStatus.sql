CREATE TABLE IF NOT EXISTS LabourPayAllocationStatus (
  LabourPayAllocationStatusId BIGINT AUTO_INCREMENT PRIMARY KEY,
  EntityId BIGINT NOT NULL UNIQUE,
  PayAllocationStatus INT NOT NULL,
  ProcessTime DATETIME
);
