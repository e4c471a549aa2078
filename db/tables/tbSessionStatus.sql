CREATE TABLE tbSessionStatus (
  MachineId VARCHAR(100) NOT NULL,
  ServiceType VARCHAR(50) NOT NULL,
  EntityId INT NOT NULL,
  PRIMARY KEY (MachineId, ServiceType)
);
