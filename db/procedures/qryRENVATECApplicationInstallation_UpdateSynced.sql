CREATE PROCEDURE qryRENVATECApplicationInstallation_UpdateSynced(IN applicationInstallationId BIGINT, IN synced BOOLEAN)
UPDATE ApplicationInstallation i SET i.Synced = synced WHERE i.ApplicationInstallationId = applicationInstallationId;
