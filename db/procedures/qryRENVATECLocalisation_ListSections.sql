CREATE PROCEDURE qryRENVATECLocalisation_ListSections()
SELECT DISTINCT d.Section FROM LocalisationData d WHERE d.Section IS NOT NULL ORDER BY d.Section;
