CREATE PROCEDURE qryRENVATECLocalisation_ListForDisplay()
SELECT l.LocalisationID, l.CultureName, l.Title, l.Parent, l.Region, l.ShortDateFormat, l.LongDateFormat, l.IsCustom, l.IsActive, p.CultureName AS ParentCultureName FROM Localisation l LEFT JOIN Localisation p ON p.LocalisationID = l.Parent ORDER BY l.Title, l.CultureName;
