CREATE PROCEDURE qryRENVATECRegisterFloatMovementSummary_Insert(IN entityID BIGINT, IN floatNumber INT, IN tradingDay DATETIME, IN lastClosingCount DECIMAL(19,4), IN lastUsed DATETIME,
  IN openingCount DECIMAL(19,4), IN topup DECIMAL(19,4), IN skim DECIMAL(19,4), IN closingCount DECIMAL(19,4), IN syncId CHAR(36), IN registerFloatMovementSummaryID BIGINT)
-- a registerFloatMovementSummaryID above 0 (the mobile client's) is the ID the summary is given
INSERT INTO RegisterFloatMovementSummary (RegisterFloatMovementSummaryID, EntityID, FloatNumber, TradingDay, LastClosingCount, LastUsed, OpeningCount, Topup, Skim, ClosingCount, SyncId)
VALUES (NULLIF(registerFloatMovementSummaryID, 0), entityID, floatNumber, tradingDay, lastClosingCount, lastUsed, openingCount, topup, skim, closingCount, syncId);
