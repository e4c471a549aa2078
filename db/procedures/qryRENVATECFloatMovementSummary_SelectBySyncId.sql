CREATE PROCEDURE qryRENVATECFloatMovementSummary_SelectBySyncId(IN syncId CHAR(36))
SELECT s.* FROM FloatMovementSummary s WHERE s.SyncId = syncId;
