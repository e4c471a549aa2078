CREATE PROCEDURE qryRENVATECTakeANumber_GetNextNumber(IN entityID BIGINT, IN takeANumber VARCHAR(50))
SELECT t.Number + 1 AS NextNumber FROM TakeANumber t WHERE t.EntityID = entityID AND t.TakeANumber = takeANumber;
