CREATE PROCEDURE qryRENVATECLocalisation_ListRegionsForDisplay()
SELECT DISTINCT l.Region FROM Localisation l WHERE l.Region IS NOT NULL ORDER BY l.Region;
