CREATE PROCEDURE qryRENVATECApplicationEntities_ListByEntityId(IN entityId BIGINT)
SELECT a.ApplicationEntityId, a.ApplicationId, a.EntityId, a.Status, a.IsPreferredInstallVersion, a.Created, a.Updated FROM ApplicationEntity a
WHERE a.EntityId = entityId ORDER BY a.ApplicationId;
