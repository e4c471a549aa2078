CREATE PROCEDURE qryRENVATECLocalisation_HasNoChildren(IN localisationID BIGINT, OUT result BOOLEAN)
SET result = NOT EXISTS (SELECT 1 FROM Localisation c WHERE c.Parent = localisationID);
