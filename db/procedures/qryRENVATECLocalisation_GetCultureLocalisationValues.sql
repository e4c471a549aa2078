CREATE PROCEDURE qryRENVATECLocalisation_GetCultureLocalisationValues(IN culture VARCHAR(20))
SELECT d.ResourceType, d.ResourceKey, d.ResourceValue, d.SpecialType FROM LocalisationData d WHERE d.CultureCode = culture ORDER BY d.ResourceType, d.ResourceKey;
