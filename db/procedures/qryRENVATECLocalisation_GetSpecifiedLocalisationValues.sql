CREATE PROCEDURE qryRENVATECLocalisation_GetSpecifiedLocalisationValues(IN culture VARCHAR(20), IN subsection VARCHAR(100))
SELECT d.ResourceType, d.ResourceKey, d.ResourceValue, d.SpecialType FROM LocalisationData d WHERE d.CultureCode = culture AND d.ResourceType = subsection ORDER BY d.ResourceKey;
