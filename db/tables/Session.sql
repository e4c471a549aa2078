CREATE TABLE IF NOT EXISTS Session (
  MachineID VARCHAR(100) NOT NULL,
  ServiceType VARCHAR(50) NOT NULL,
  EntityID INT,
  SessionKey VARCHAR(100),
  LeaseIP VARCHAR(50),
  Version VARCHAR(50),
  LeaseDate DATETIME,
  LeaseExpiry DATETIME,
  BackoffTime DATETIME,
  CurrentPriority TINYINT UNSIGNED,
  QueueNumber INT NOT NULL DEFAULT 1,
  PosType VARCHAR(50),
  ClientIP VARCHAR(50),
  Active BOOLEAN NOT NULL DEFAULT FALSE,
  PRIMARY KEY (MachineID, ServiceType)
);
