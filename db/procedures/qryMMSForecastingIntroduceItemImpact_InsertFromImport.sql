-- The imported cannibalisation: the share of the sales item's sales that the named introduced item takes over the mirror days.
CREATE PROCEDURE qryMMSForecastingIntroduceItemImpact_InsertFromImport(IN promotionName VARCHAR(100), IN cannibalisedSalesItemID BIGINT, IN actualAdjustmentPercentage DECIMAL(19,4), IN actualMirrorStartDate DATETIME, IN mirrorEndDate DATETIME)
INSERT INTO ForecastingIntroduceItemImpact (ForecastingIntroduceItemID, SalesItemID, Impact, StartDate, EndDate)
SELECT i.ForecastingIntroduceItemID, cannibalisedSalesItemID, actualAdjustmentPercentage, actualMirrorStartDate, mirrorEndDate FROM ForecastingIntroduceItem i WHERE i.Name = promotionName;
