CREATE PROCEDURE qryRENVATECApplicationEntities_ListByApplicationId(IN applicationId VARCHAR(50))
SELECT a.ApplicationEntityId, a.ApplicationId, a.EntityId, a.Status, a.IsPreferredInstallVersion, a.Created, a.Updated FROM ApplicationEntity a
WHERE a.ApplicationId = applicationId ORDER BY a.EntityId;
