CREATE PROCEDURE qryRENVATECLocalisation_GetParentlocalisation(IN culture VARCHAR(20), OUT returnString VARCHAR(20))
SET returnString = (SELECT p.CultureName FROM Localisation l JOIN Localisation p ON p.LocalisationID = l.Parent WHERE l.CultureName = culture);
