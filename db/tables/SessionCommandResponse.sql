CREATE TABLE IF NOT EXISTS SessionCommandResponse (
  SessionCommandResponseID BIGINT AUTO_INCREMENT PRIMARY KEY,
  SessionCommandID BIGINT NOT NULL,
  EntityID BIGINT,
  MachineID BIGINT,
  ResponseID BIGINT,
  ResponseDate DATETIME,
  Response TEXT,
  Status INT NOT NULL DEFAULT 0
);
