CREATE PROCEDURE qryRENVATECRegisterFloatMovementSummary_SelectBySyncId(IN syncId CHAR(36))
SELECT s.* FROM RegisterFloatMovementSummary s WHERE s.SyncId = syncId;
