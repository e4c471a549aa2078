CREATE PROCEDURE qryRENVATECLocalisation_GetLocalisationRegion(IN culture VARCHAR(20), OUT returnRegion VARCHAR(20))
SET returnRegion = (SELECT l.Region FROM Localisation l WHERE l.CultureName = culture);
