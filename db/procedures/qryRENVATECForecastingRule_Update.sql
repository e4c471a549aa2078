CREATE PROCEDURE qryRENVATECForecastingRule_Update(IN forecastingRuleID BIGINT, IN name VARCHAR(100), IN description VARCHAR(255), IN `interval` VARCHAR(10), IN intervalGrouping VARCHAR(10),
  IN weeks VARCHAR(10), IN removeHighLow VARCHAR(10), IN useBudget BOOLEAN, IN lastYearWeighting VARCHAR(10))
  UPDATE ForecastingRule r SET r.Name = name, r.Description = description, r.`Interval` = `interval`, r.IntervalGrouping = intervalGrouping, r.Weeks = weeks,
    r.RemoveHighLow = removeHighLow, r.UseBudget = IFNULL(useBudget, FALSE), r.LastYearWeighting = lastYearWeighting
  WHERE r.ForecastingRuleID = forecastingRuleID;
