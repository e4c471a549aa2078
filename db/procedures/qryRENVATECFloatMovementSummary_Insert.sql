CREATE PROCEDURE qryRENVATECFloatMovementSummary_Insert(IN entityID BIGINT, IN tradingDay DATETIME, IN lastClosing DECIMAL(19,4), IN tillTopup DECIMAL(19,4), IN tillSkim DECIMAL(19,4),
  IN notesBanking DECIMAL(19,4), IN changeReceived DECIMAL(19,4), IN otherAdjustment DECIMAL(19,4), IN expectedCount DECIMAL(19,4), IN actualCount DECIMAL(19,4), IN syncId CHAR(36),
  IN floatMovementSummaryID BIGINT)
-- a floatMovementSummaryID above 0 (the mobile client's) is the ID the summary is given
INSERT INTO FloatMovementSummary (FloatMovementSummaryID, EntityID, TradingDay, LastClosing, TillTopup, TillSkim, NotesBanking, ChangeReceived, OtherAdjustment, ExpectedCount, ActualCount, SyncId)
VALUES (NULLIF(floatMovementSummaryID, 0), entityID, tradingDay, lastClosing, tillTopup, tillSkim, notesBanking, changeReceived, otherAdjustment, expectedCount, actualCount, syncId);
