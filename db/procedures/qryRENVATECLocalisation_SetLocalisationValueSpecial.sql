CREATE PROCEDURE qryRENVATECLocalisation_SetLocalisationValueSpecial(IN section VARCHAR(100), IN resourceType VARCHAR(100), IN cultureCode VARCHAR(20), IN resourceKey VARCHAR(255), IN resourceValue TEXT, IN specialtype BIGINT)
INSERT INTO LocalisationData (CultureCode, Section, ResourceType, ResourceKey, ResourceValue, SpecialType) VALUES (IFNULL(cultureCode, ''), section, resourceType, resourceKey, resourceValue, specialtype)
ON DUPLICATE KEY UPDATE ResourceValue = VALUES(ResourceValue), Section = VALUES(Section);
