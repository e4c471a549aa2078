CREATE PROCEDURE qryRENVATECApplicationInstallations_ListByEntityId(IN entityId BIGINT)
SELECT i.ApplicationInstallationId, i.ApplicationId, i.EntityId, i.MachineIP, i.MachineName, i.InstallDate, i.Synced FROM ApplicationInstallation i
WHERE i.EntityId = entityId ORDER BY i.ApplicationInstallationId;
