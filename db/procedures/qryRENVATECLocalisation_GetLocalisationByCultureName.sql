CREATE PROCEDURE qryRENVATECLocalisation_GetLocalisationByCultureName(IN langName VARCHAR(20), IN cultureName VARCHAR(20))
-- the list sends the name as langName, the reader as cultureName
SELECT l.LocalisationID, l.CultureName, l.Title, l.Parent, l.Region, l.ShortDateFormat, l.LongDateFormat, l.IsCustom, l.IsActive FROM Localisation l WHERE l.CultureName = COALESCE(cultureName, langName);
