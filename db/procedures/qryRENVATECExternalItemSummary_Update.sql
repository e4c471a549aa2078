CREATE PROCEDURE qryRENVATECExternalItemSummary_Update(IN externalItemSummaryID BIGINT, IN unitType VARCHAR(50), IN beginQuantity DECIMAL(18,4), IN receivedQuantity DECIMAL(18,4),
  IN transferQuantity DECIMAL(18,4), IN wasteQuantity DECIMAL(18,4), IN endQuantity DECIMAL(18,4), IN actualUsage DECIMAL(18,4), IN theoreticalUsage DECIMAL(18,4), IN varianceQuantity DECIMAL(18,4),
  IN varianceCost DECIMAL(19,4), IN variancePercentage DECIMAL(18,4), IN percentageOfSales DECIMAL(18,4), IN actualCost DECIMAL(19,4))
UPDATE ExternalItemSummary s SET s.UnitType = unitType, s.BeginQuantity = beginQuantity, s.ReceivedQuantity = receivedQuantity, s.TransferQuantity = transferQuantity, s.WasteQuantity = wasteQuantity,
  s.EndQuantity = endQuantity, s.ActualUsage = actualUsage, s.TheoreticalUsage = theoreticalUsage, s.VarianceQuantity = varianceQuantity, s.VarianceCost = varianceCost,
  s.VariancePercentage = variancePercentage, s.PercentageOfSales = percentageOfSales, s.ActualCost = actualCost
WHERE s.ExternalItemSummaryID = externalItemSummaryID;
