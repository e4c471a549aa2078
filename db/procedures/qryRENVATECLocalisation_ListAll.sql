CREATE PROCEDURE qryRENVATECLocalisation_ListAll()
SELECT l.LocalisationID, l.CultureName, l.Title, l.Parent, l.Region, l.ShortDateFormat, l.LongDateFormat, l.IsCustom, l.IsActive FROM Localisation l ORDER BY l.CultureName;
