CREATE PROCEDURE qryRENVATECApplicationEntity_Insert(IN applicationId BIGINT, IN entityId BIGINT, IN status VARCHAR(50), IN isPreferredInstallVersion BOOLEAN, IN created DATETIME, IN updated DATETIME, IN applicationEntityId BIGINT)
INSERT INTO ApplicationEntity (ApplicationEntityId, ApplicationId, EntityId, Status, IsPreferredInstallVersion, Created, Updated)
VALUES (NULLIF(applicationEntityId, 0), applicationId, entityId, status, isPreferredInstallVersion, created, updated);
