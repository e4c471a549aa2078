CREATE PROCEDURE qryRENVATECLocalisation_GetCultureById(IN cultureID BIGINT)
SELECT l.CultureName FROM Localisation l WHERE l.LocalisationID = cultureID;
