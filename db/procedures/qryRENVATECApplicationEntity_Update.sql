CREATE PROCEDURE qryRENVATECApplicationEntity_Update(IN applicationId BIGINT, IN entityId BIGINT, IN status VARCHAR(50), IN isPreferredInstallVersion BOOLEAN, IN created DATETIME, IN updated DATETIME)
UPDATE ApplicationEntity a SET a.Status = status, a.IsPreferredInstallVersion = isPreferredInstallVersion, a.Created = created, a.Updated = updated
WHERE a.ApplicationId = applicationId AND a.EntityId = entityId;
