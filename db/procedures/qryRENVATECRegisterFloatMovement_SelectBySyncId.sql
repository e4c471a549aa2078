CREATE PROCEDURE qryRENVATECRegisterFloatMovement_SelectBySyncId(IN syncId CHAR(36))
SELECT m.* FROM RegisterFloatMovement m WHERE m.SyncId = syncId;
