CREATE PROCEDURE qryRENVATECApplicationInstallations_ListUnsynced()
SELECT i.ApplicationInstallationId, i.ApplicationId, i.EntityId, i.MachineIP, i.MachineName, i.InstallDate, i.Synced FROM ApplicationInstallation i
WHERE i.Synced = 0 ORDER BY i.ApplicationInstallationId;
