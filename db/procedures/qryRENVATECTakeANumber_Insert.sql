CREATE PROCEDURE qryRENVATECTakeANumber_Insert(IN entityID BIGINT, IN takeANumber VARCHAR(50))
-- starts the counter at its first number, 1, which TakeANumberService.InsertAndUpdate hands out (through GetNextNumber) and UpdateAndGetNextNumber steps past
INSERT INTO TakeANumber (EntityID, TakeANumber, Number) VALUES (entityID, takeANumber, 1);
