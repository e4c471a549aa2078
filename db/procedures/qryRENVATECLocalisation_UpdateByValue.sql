CREATE PROCEDURE qryRENVATECLocalisation_UpdateByValue(IN cultureCode VARCHAR(20), IN defaultValue TEXT, IN localisedValue TEXT, IN section VARCHAR(100), IN resourceType VARCHAR(100), IN specialType BIGINT)
-- the culture's value of the resource whose default value is the one given
INSERT INTO LocalisationData (CultureCode, Section, ResourceType, ResourceKey, ResourceValue, SpecialType)
SELECT cultureCode, section, d.ResourceType, d.ResourceKey, localisedValue, d.SpecialType FROM LocalisationData d
WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.SpecialType = specialType AND d.ResourceValue = defaultValue
ON DUPLICATE KEY UPDATE ResourceValue = VALUES(ResourceValue);
