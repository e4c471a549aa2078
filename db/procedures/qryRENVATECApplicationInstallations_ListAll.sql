CREATE PROCEDURE qryRENVATECApplicationInstallations_ListAll()
SELECT i.ApplicationInstallationId, i.ApplicationId, i.EntityId, i.MachineIP, i.MachineName, i.InstallDate, i.Synced FROM ApplicationInstallation i
ORDER BY i.ApplicationInstallationId;
