DELIMITER //
CREATE PROCEDURE qryRENVATECSalesItemRecipe_InsertAll(IN salesItemID BIGINT, IN `type` VARCHAR(20), IN typeID BIGINT, IN typeDescription VARCHAR(255), IN performVarianceAnalysis INT,
  IN salesUnit VARCHAR(50), IN salesUnitAmount DOUBLE, IN salesUnitCost DOUBLE, IN salesPrice DECIMAL(19,4), IN classification VARCHAR(50), IN wastePercent DOUBLE, IN zoneId INT, IN serviceTypeId INT)
BEGIN
  INSERT INTO SalesItemRecipe (SalesItemID, `Type`, TypeID, TypeDescription, PerformVarianceAnalysis, SalesUnit, SalesUnitAmount, SalesUnitCost, SalesPrice, Classification, WastePercent, ZoneID, ServiceTypeID)
  VALUES (salesItemID, `type`, typeID, typeDescription, performVarianceAnalysis, salesUnit, salesUnitAmount, salesUnitCost, salesPrice, classification, wastePercent, zoneId, serviceTypeId);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
