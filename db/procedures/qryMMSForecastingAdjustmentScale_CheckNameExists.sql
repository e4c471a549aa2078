CREATE PROCEDURE qryMMSForecastingAdjustmentScale_CheckNameExists(IN nameToCheck VARCHAR(100), IN excludingName VARCHAR(100))
SELECT COUNT(*) FROM ForecastingAdjustmentScale s WHERE s.Name = nameToCheck AND s.Name <> COALESCE(excludingName, '');
