CREATE PROCEDURE qryRENVATECLocalisation_GetSystemDefaultCulture(INOUT culture VARCHAR(20))
-- the system's default culture, else the one given stays
SET culture = IFNULL((SELECT l.CultureName FROM Localisation l WHERE l.IsSystemDefault = 1 ORDER BY l.LocalisationID LIMIT 1), culture);
