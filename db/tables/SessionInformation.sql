CREATE TABLE IF NOT EXISTS SessionInformation (
  SessionInformationID BIGINT AUTO_INCREMENT PRIMARY KEY,
  MachineID VARCHAR(100),
  ServiceType VARCHAR(50),
  MessageType VARCHAR(50),
  MessageName VARCHAR(200),
  MessageDescription TEXT,
  CreatedDate DATETIME NOT NULL
);
