CREATE PROCEDURE qryRENVATECRegisterFloatMovementSummary_UpdateBySyncId(IN syncId CHAR(36), IN entityID BIGINT, IN floatNumber INT, IN tradingDay DATETIME, IN lastClosingCount DECIMAL(19,4),
  IN lastUsed DATETIME, IN openingCount DECIMAL(19,4), IN topup DECIMAL(19,4), IN skim DECIMAL(19,4), IN closingCount DECIMAL(19,4), IN registerFloatMovementSummaryID BIGINT)
UPDATE RegisterFloatMovementSummary s SET s.EntityID = entityID, s.FloatNumber = floatNumber, s.TradingDay = tradingDay, s.LastClosingCount = lastClosingCount, s.LastUsed = lastUsed,
  s.OpeningCount = openingCount, s.Topup = topup, s.Skim = skim, s.ClosingCount = closingCount
WHERE s.SyncId = syncId AND (IFNULL(registerFloatMovementSummaryID, 0) = 0 OR s.RegisterFloatMovementSummaryID = registerFloatMovementSummaryID);
