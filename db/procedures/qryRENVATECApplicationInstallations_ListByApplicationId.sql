CREATE PROCEDURE qryRENVATECApplicationInstallations_ListByApplicationId(IN applicationId VARCHAR(50))
SELECT i.ApplicationInstallationId, i.ApplicationId, i.EntityId, i.MachineIP, i.MachineName, i.InstallDate, i.Synced FROM ApplicationInstallation i
WHERE i.ApplicationId = applicationId ORDER BY i.ApplicationInstallationId;
