CREATE PROCEDURE qryRENVATECApplicationInstallation_Insert(IN applicationInstallationId BIGINT, IN applicationId BIGINT, IN entityId BIGINT, IN machineIP VARCHAR(50), IN machineName VARCHAR(200), IN installDate DATETIME, IN synced BOOLEAN)
INSERT INTO ApplicationInstallation (ApplicationInstallationId, ApplicationId, EntityId, MachineIP, MachineName, InstallDate, Synced)
VALUES (applicationInstallationId, applicationId, entityId, machineIP, machineName, installDate, synced);
