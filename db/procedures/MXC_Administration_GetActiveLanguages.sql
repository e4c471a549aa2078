CREATE PROCEDURE MXC_Administration_GetActiveLanguages()
SELECT l.LocalisationID, l.CultureName, l.Title, l.Parent, l.Region, l.ShortDateFormat, l.LongDateFormat, l.IsCustom, l.IsActive FROM Localisation l WHERE l.IsActive = 1 ORDER BY l.Title, l.CultureName;
