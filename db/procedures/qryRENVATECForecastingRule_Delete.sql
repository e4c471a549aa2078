CREATE PROCEDURE qryRENVATECForecastingRule_Delete(IN forecastingRuleID BIGINT)
  DELETE r FROM ForecastingRule r WHERE r.ForecastingRuleID = forecastingRuleID;
