CREATE PROCEDURE qryRENVATECLocalisation_IsCustom(IN cultureCode VARCHAR(20), OUT isCustom BOOLEAN)
SET isCustom = IFNULL((SELECT l.IsCustom FROM Localisation l WHERE l.CultureName = cultureCode), 0);
