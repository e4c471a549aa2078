CREATE PROCEDURE qryRENVATECFloatCountSettings_GetByDescription(IN floatCountDescription VARCHAR(100))
SELECT s.* FROM FloatCountSettings s WHERE s.Description = floatCountDescription ORDER BY s.FloatCountSettingsID;
