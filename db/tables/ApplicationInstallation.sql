CREATE TABLE ApplicationInstallation (
  ApplicationInstallationId BIGINT PRIMARY KEY,
  ApplicationId BIGINT NOT NULL,
  EntityId BIGINT NOT NULL,
  MachineIP VARCHAR(50),
  MachineName VARCHAR(200),
  InstallDate DATETIME,
  Synced BOOLEAN NOT NULL DEFAULT 0
);
