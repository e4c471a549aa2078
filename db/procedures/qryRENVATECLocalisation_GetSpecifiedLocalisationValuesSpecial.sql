CREATE PROCEDURE qryRENVATECLocalisation_GetSpecifiedLocalisationValuesSpecial(IN culture VARCHAR(20), IN subsection VARCHAR(100), IN specialtype BIGINT)
-- every resource of the subsection with its default value and the culture's own value, if any
SELECT d.Section, d.ResourceType, d.ResourceKey, d.ResourceValue AS DefaultValue, c.ResourceValue AS LocalisedValue, d.Comment, d.Editable, d.SpecialType
FROM LocalisationData d LEFT JOIN LocalisationData c ON c.CultureCode = culture AND c.ResourceType = d.ResourceType AND c.ResourceKey = d.ResourceKey AND c.SpecialType = d.SpecialType
WHERE d.CultureCode = '' AND d.ResourceType = subsection AND d.SpecialType = specialtype ORDER BY d.ResourceKey;
