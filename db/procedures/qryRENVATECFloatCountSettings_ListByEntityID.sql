CREATE PROCEDURE qryRENVATECFloatCountSettings_ListByEntityID(IN entityId BIGINT)
SELECT s.* FROM FloatCountSettings s JOIN EntityFloatCountSettings e ON e.FloatCountSettingsID = s.FloatCountSettingsID WHERE e.EntityID = entityId;
