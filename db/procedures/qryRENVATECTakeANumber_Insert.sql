CREATE PROCEDURE qryRENVATECTakeANumber_Insert(IN entityID BIGINT, IN takeANumber VARCHAR(50))
INSERT INTO TakeANumber (EntityID, TakeANumber, Number) VALUES (entityID, takeANumber, 0);
