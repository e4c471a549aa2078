CREATE PROCEDURE qryRENVATECFloatMovement_SelectBySyncId(IN syncId CHAR(36))
SELECT m.* FROM FloatMovement m WHERE m.SyncId = syncId;
