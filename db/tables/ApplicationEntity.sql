CREATE TABLE ApplicationEntity (
  ApplicationEntityId BIGINT AUTO_INCREMENT PRIMARY KEY,
  ApplicationId BIGINT NOT NULL,
  EntityId BIGINT NOT NULL,
  Status VARCHAR(50),
  IsPreferredInstallVersion BOOLEAN NOT NULL DEFAULT 0,
  Created DATETIME,
  Updated DATETIME
);
