CREATE PROCEDURE qryRENVATECFloatCountSettings_GetByID(IN floatCountSettingsID INT)
SELECT s.* FROM FloatCountSettings s WHERE s.FloatCountSettingsID = floatCountSettingsID;
