CREATE PROCEDURE qryRENVATECForecastingRule_GetByForecastingRuleID(IN forecastingRuleID BIGINT)
SELECT r.* FROM ForecastingRule r WHERE r.ForecastingRuleID = forecastingRuleID;
