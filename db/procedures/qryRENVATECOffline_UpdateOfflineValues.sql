CREATE PROCEDURE qryRENVATECOffline_UpdateOfflineValues(IN entityID BIGINT, IN floatValue DOUBLE)
INSERT INTO OfflineValues (EntityID, FloatValue) VALUES (entityID, floatValue) ON DUPLICATE KEY UPDATE FloatValue = VALUES(FloatValue);
