-- a rule ID of 0 takes the next one
CREATE PROCEDURE qryRENVATECForecastingRule_Insert(IN name VARCHAR(100), IN description VARCHAR(255), IN `interval` VARCHAR(10), IN intervalGrouping VARCHAR(10), IN weeks VARCHAR(10),
  IN removeHighLow VARCHAR(10), IN useBudget BOOLEAN, IN lastYearWeighting VARCHAR(10), IN forecastingRuleID BIGINT)
  INSERT INTO ForecastingRule (ForecastingRuleID, Name, Description, `Interval`, IntervalGrouping, Weeks, RemoveHighLow, UseBudget, LastYearWeighting)
  VALUES (NULLIF(forecastingRuleID, 0), name, description, `interval`, intervalGrouping, weeks, removeHighLow, IFNULL(useBudget, FALSE), lastYearWeighting);
