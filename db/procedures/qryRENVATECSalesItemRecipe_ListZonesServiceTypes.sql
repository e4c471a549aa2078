-- the recipe's lines that apply at the store for the service type: its zones or all zones, the service type or all (9)
CREATE PROCEDURE qryRENVATECSalesItemRecipe_ListZonesServiceTypes(IN id BIGINT, IN entityID BIGINT, IN serviceTypeID INT)
  SELECT r.SalesItemRecipeID, r.SalesItemID, r.`Type`, r.TypeID, r.TypeDescription, r.PerformVarianceAnalysis, r.SalesUnit, r.SalesUnitAmount, r.SalesUnitCost, r.SalesPrice, r.Classification, r.WastePercent, r.ZoneID, r.ServiceTypeID FROM SalesItemRecipe r
  WHERE r.SalesItemID = id AND r.ServiceTypeID IN (9, serviceTypeID) AND (r.ZoneID = -2147483648 OR r.ZoneID IN (SELECT z.ZoneID FROM EntityZone z WHERE z.EntityID = entityID))
  ORDER BY r.SalesItemRecipeID;
