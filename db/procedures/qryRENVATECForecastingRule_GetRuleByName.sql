CREATE PROCEDURE qryRENVATECForecastingRule_GetRuleByName(IN ruleName VARCHAR(100))
  SELECT r.ForecastingRuleID, r.Name, r.Description, r.`Interval`, r.IntervalGrouping, r.Weeks, r.RemoveHighLow, r.UseBudget, r.LastYearWeighting FROM ForecastingRule r WHERE r.Name = ruleName ORDER BY r.ForecastingRuleID;
