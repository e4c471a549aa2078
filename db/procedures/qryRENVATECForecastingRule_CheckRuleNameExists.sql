-- how many rules bear the name, the rule named excludingName aside
CREATE PROCEDURE qryRENVATECForecastingRule_CheckRuleNameExists(IN nameToCheck VARCHAR(100), IN excludingName VARCHAR(100))
  SELECT CAST(COUNT(*) AS SIGNED) FROM ForecastingRule r WHERE r.Name = nameToCheck AND NOT (r.Name <=> excludingName);
