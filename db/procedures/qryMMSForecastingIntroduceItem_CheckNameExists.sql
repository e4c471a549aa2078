CREATE PROCEDURE qryMMSForecastingIntroduceItem_CheckNameExists(IN nameToCheck VARCHAR(100), IN excludingName VARCHAR(100))
SELECT COUNT(*) FROM ForecastingIntroduceItem i WHERE i.Name = nameToCheck AND i.Name <> COALESCE(excludingName, '');
