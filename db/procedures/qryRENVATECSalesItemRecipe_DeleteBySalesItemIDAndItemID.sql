CREATE PROCEDURE qryRENVATECSalesItemRecipe_DeleteBySalesItemIDAndItemID(IN `type` VARCHAR(20), IN salesItemID BIGINT, IN itemID BIGINT, IN serviceTypeId INT, IN zoneID INT)
  DELETE r FROM SalesItemRecipe r WHERE r.SalesItemID = salesItemID AND r.`Type` = `type` AND r.TypeID = itemID AND r.ServiceTypeID = serviceTypeId AND r.ZoneID = zoneID;
