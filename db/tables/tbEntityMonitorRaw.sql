CREATE TABLE tbEntityMonitorRaw (
  EntityId INT NOT NULL,
  ServiceType VARCHAR(50) NOT NULL,
  ServiceFunction VARCHAR(50) NOT NULL,
  RawData VARCHAR(200),
  PRIMARY KEY (EntityId, ServiceType, ServiceFunction)
);
