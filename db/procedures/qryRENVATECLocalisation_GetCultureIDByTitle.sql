CREATE PROCEDURE qryRENVATECLocalisation_GetCultureIDByTitle(IN title VARCHAR(200))
SELECT l.LocalisationID FROM Localisation l WHERE l.Title = title ORDER BY l.LocalisationID LIMIT 1;
