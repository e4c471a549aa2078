CREATE PROCEDURE qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting(IN floatCountSettingsID INT, IN entityID BIGINT)
-- a store follows one float count setting: a new one takes the place of the old
REPLACE INTO EntityFloatCountSettings (FloatCountSettingsID, EntityID) VALUES (floatCountSettingsID, entityID);
