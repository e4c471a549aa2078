DROP PROCEDURE IF EXISTS qryRENVATECTakeANumber_UpdateAndGetNextNumber;
DELIMITER //
CREATE PROCEDURE qryRENVATECTakeANumber_UpdateAndGetNextNumber(IN entityID BIGINT, IN takeANumber VARCHAR(50))
BEGIN
  -- takes the next number: no row when the entity has no such counter yet
  UPDATE TakeANumber t SET t.Number = t.Number + 1 WHERE t.EntityID = entityID AND t.TakeANumber = takeANumber;
  SELECT t.Number FROM TakeANumber t WHERE t.EntityID = entityID AND t.TakeANumber = takeANumber;
END//
DELIMITER ;
