CREATE PROCEDURE qryRENVATECApplicationEntities_List()
SELECT a.ApplicationEntityId, a.ApplicationId, a.EntityId, a.Status, a.IsPreferredInstallVersion, a.Created, a.Updated FROM ApplicationEntity a ORDER BY a.ApplicationId, a.EntityId;
