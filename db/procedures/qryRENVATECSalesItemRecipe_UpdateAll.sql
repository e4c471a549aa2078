-- every line of the sales item's recipe at the zone and service type takes the values
CREATE PROCEDURE qryRENVATECSalesItemRecipe_UpdateAll(IN salesItemID BIGINT, IN performvarianceAnalysis INT, IN salesUnit VARCHAR(50), IN salesAmount DOUBLE, IN classification VARCHAR(50), IN wastePercent DOUBLE, IN salesUnitCost DOUBLE, IN zoneId INT, IN serviceTypeID INT)
  UPDATE SalesItemRecipe r SET r.PerformVarianceAnalysis = performvarianceAnalysis, r.SalesUnit = salesUnit, r.SalesUnitAmount = salesAmount, r.Classification = classification, r.WastePercent = wastePercent, r.SalesUnitCost = salesUnitCost
  WHERE r.SalesItemID = salesItemID AND r.ZoneID = zoneId AND r.ServiceTypeID = serviceTypeID;
