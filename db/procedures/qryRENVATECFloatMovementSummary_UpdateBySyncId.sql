CREATE PROCEDURE qryRENVATECFloatMovementSummary_UpdateBySyncId(IN syncId CHAR(36), IN entityID BIGINT, IN tradingDay DATETIME, IN lastClosing DECIMAL(19,4), IN tillTopup DECIMAL(19,4),
  IN tillSkim DECIMAL(19,4), IN notesBanking DECIMAL(19,4), IN changeReceived DECIMAL(19,4), IN otherAdjustment DECIMAL(19,4), IN expectedCount DECIMAL(19,4), IN actualCount DECIMAL(19,4),
  IN floatMovementSummaryID BIGINT)
UPDATE FloatMovementSummary s SET s.EntityID = entityID, s.TradingDay = tradingDay, s.LastClosing = lastClosing, s.TillTopup = tillTopup, s.TillSkim = tillSkim, s.NotesBanking = notesBanking,
  s.ChangeReceived = changeReceived, s.OtherAdjustment = otherAdjustment, s.ExpectedCount = expectedCount, s.ActualCount = actualCount
WHERE s.SyncId = syncId AND (IFNULL(floatMovementSummaryID, 0) = 0 OR s.FloatMovementSummaryID = floatMovementSummaryID);
