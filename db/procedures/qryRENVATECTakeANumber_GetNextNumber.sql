CREATE PROCEDURE qryRENVATECTakeANumber_GetNextNumber(IN entityID BIGINT, IN takeANumber VARCHAR(50))
-- the counter's number as last handed out (the one an insert starts it at), without taking another
SELECT t.Number AS NextNumber FROM TakeANumber t WHERE t.EntityID = entityID AND t.TakeANumber = takeANumber;
