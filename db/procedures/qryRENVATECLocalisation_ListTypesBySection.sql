CREATE PROCEDURE qryRENVATECLocalisation_ListTypesBySection(IN section VARCHAR(100))
SELECT DISTINCT d.SpecialType, t.Description FROM LocalisationData d LEFT JOIN LocalisationDataType t ON t.SpecialType = d.SpecialType WHERE d.Section = section ORDER BY d.SpecialType;
