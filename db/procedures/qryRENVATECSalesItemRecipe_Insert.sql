DELIMITER //
-- adds an ingredient (an inventory item or a sales item, by type) to the sales item's recipe; answers the new line
CREATE PROCEDURE qryRENVATECSalesItemRecipe_Insert(IN salesItemID BIGINT, IN `type` VARCHAR(20), IN typeID BIGINT, IN typeDescription VARCHAR(255))
BEGIN
  INSERT INTO SalesItemRecipe (SalesItemID, `Type`, TypeID, TypeDescription) VALUES (salesItemID, `type`, typeID, typeDescription);
  SELECT r.SalesItemRecipeID, r.SalesItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID FROM SalesItemRecipe r WHERE r.SalesItemRecipeID = LAST_INSERT_ID();
END//
DELIMITER ;
