-- the ingredient's line at the old zone and service type takes the values and the new zone and service type
CREATE PROCEDURE qryRENVATECSalesItemRecipe_UpdateBySalesItemIDAndItemID(IN salesItemID BIGINT, IN `type` VARCHAR(20), IN itemID BIGINT, IN performvarianceAnalysis INT, IN salesUnit VARCHAR(50), IN salesAmount DOUBLE, IN classification VARCHAR(50),
  IN wastePercent DOUBLE, IN salesUnitCost DOUBLE, IN zoneId INT, IN serviceTypeID INT, IN oldServiceTypeId INT, IN oldZoneID INT)
  UPDATE SalesItemRecipe r SET r.PerformVarianceAnalysis = performvarianceAnalysis, r.SalesUnit = salesUnit, r.SalesUnitAmount = salesAmount, r.Classification = classification, r.WastePercent = wastePercent,
    r.SalesUnitCost = salesUnitCost, r.ZoneID = zoneId, r.ServiceTypeID = serviceTypeID
  WHERE r.SalesItemID = salesItemID AND r.`Type` = `type` AND r.TypeID = itemID AND r.ServiceTypeID = oldServiceTypeId AND r.ZoneID = oldZoneID;
