DROP PROCEDURE IF EXISTS qryRENVATECLocalisation_InsertByValue;
DELIMITER //
CREATE PROCEDURE qryRENVATECLocalisation_InsertByValue(IN cultureCode VARCHAR(20), IN defaultValue TEXT, IN localisedValue TEXT, IN section VARCHAR(100), IN resourceType VARCHAR(100), IN specialType BIGINT)
BEGIN
  -- the default (keyed by its own text) when there is none, then the culture's value
  INSERT INTO LocalisationData (CultureCode, Section, ResourceType, ResourceKey, ResourceValue, SpecialType)
  SELECT '', section, resourceType, defaultValue, defaultValue, specialType FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM LocalisationData d WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.SpecialType = specialType AND d.ResourceValue = defaultValue);
  INSERT INTO LocalisationData (CultureCode, Section, ResourceType, ResourceKey, ResourceValue, SpecialType)
  SELECT cultureCode, section, d.ResourceType, d.ResourceKey, localisedValue, d.SpecialType FROM LocalisationData d
  WHERE d.CultureCode = '' AND d.ResourceType = resourceType AND d.SpecialType = specialType AND d.ResourceValue = defaultValue
  ON DUPLICATE KEY UPDATE ResourceValue = VALUES(ResourceValue);
END//
DELIMITER ;
