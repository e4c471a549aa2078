CREATE PROCEDURE qryRENVATECLocalisation_ListSubsectionsByTypeAndSection(IN section VARCHAR(100), IN specialtype BIGINT)
SELECT DISTINCT d.ResourceType FROM LocalisationData d WHERE d.Section = section AND d.SpecialType = specialtype ORDER BY d.ResourceType;
