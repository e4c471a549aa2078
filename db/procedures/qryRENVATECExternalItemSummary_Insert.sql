DELIMITER //
CREATE PROCEDURE qryRENVATECExternalItemSummary_Insert(IN entityID BIGINT, IN businessDay DATETIME, IN itemID BIGINT, IN unitType VARCHAR(50), IN beginQuantity DECIMAL(18,4), IN receivedQuantity DECIMAL(18,4),
  IN transferQuantity DECIMAL(18,4), IN wasteQuantity DECIMAL(18,4), IN endQuantity DECIMAL(18,4), IN actualUsage DECIMAL(18,4), IN theoreticalUsage DECIMAL(18,4), IN varianceQuantity DECIMAL(18,4),
  IN varianceCost DECIMAL(19,4), IN variancePercentage DECIMAL(18,4), IN percentageOfSales DECIMAL(18,4), IN actualCost DECIMAL(19,4))
BEGIN
  INSERT INTO ExternalItemSummary (EntityID, BusinessDay, ItemID, UnitType, BeginQuantity, ReceivedQuantity, TransferQuantity, WasteQuantity, EndQuantity, ActualUsage, TheoreticalUsage,
    VarianceQuantity, VarianceCost, VariancePercentage, PercentageOfSales, ActualCost)
  VALUES (entityID, businessDay, itemID, unitType, beginQuantity, receivedQuantity, transferQuantity, wasteQuantity, endQuantity, actualUsage, theoreticalUsage,
    varianceQuantity, varianceCost, variancePercentage, percentageOfSales, actualCost);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
