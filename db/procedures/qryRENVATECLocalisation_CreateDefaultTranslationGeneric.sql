CREATE PROCEDURE qryRENVATECLocalisation_CreateDefaultTranslationGeneric(IN section VARCHAR(100), IN resourceType VARCHAR(100), IN resourceKey VARCHAR(255), IN defaultValue TEXT, IN specialType BIGINT)
INSERT IGNORE INTO LocalisationData (CultureCode, Section, ResourceType, ResourceKey, ResourceValue, SpecialType) VALUES ('', section, resourceType, resourceKey, defaultValue, specialType);
