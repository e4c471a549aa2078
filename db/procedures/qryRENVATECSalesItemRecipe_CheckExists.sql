-- the id of the recipe line for the ingredient at the zone and service type, 0 when there is none
CREATE PROCEDURE qryRENVATECSalesItemRecipe_CheckExists(IN salesItemID BIGINT, IN `type` VARCHAR(20), IN typeID BIGINT, IN serviceTypeID INT, IN zoneID INT)
  SELECT IFNULL(MAX(r.SalesItemRecipeID), 0) FROM SalesItemRecipe r
  WHERE r.SalesItemID = salesItemID AND r.`Type` = `type` AND r.TypeID = typeID AND r.ServiceTypeID = serviceTypeID AND r.ZoneID = zoneID;
