CREATE PROCEDURE qryRENVATECLocalisation_ListTitlesForDisplay()
SELECT l.LocalisationID, l.CultureName, l.Title FROM Localisation l ORDER BY l.Title;
