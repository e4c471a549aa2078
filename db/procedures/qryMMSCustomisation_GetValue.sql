CREATE PROCEDURE qryMMSCustomisation_GetValue(IN customisationFunction INT, IN entityID BIGINT)
SELECT Customisation.CustomisationValue FROM Customisation
WHERE Customisation.CustomisationFunction = customisationFunction AND Customisation.EntityID IN (entityID, 0)
ORDER BY Customisation.EntityID DESC LIMIT 1;
