-- each listed store gets the rule and copy settings; a store that has them already takes only those its update flags name
CREATE PROCEDURE qryRENVATECForecastingRuleEntity_InsertUpdate(IN splitIds TEXT, IN updateForecastingRuleID BOOLEAN, IN updateCopyEntityID BOOLEAN, IN updateCopyDateEnd BOOLEAN,
  IN forecastingRuleID BIGINT, IN copyEntityID BIGINT, IN copyDateEnd DATETIME)
  INSERT INTO ForecastingRuleEntity (EntityID, ForecastingRuleID, CopyEntityID, CopyDateEnd)
  SELECT e.EntityID, forecastingRuleID, NULLIF(copyEntityID, 0), NULLIF(copyDateEnd, '0001-01-01')
  FROM JSON_TABLE(CONCAT('[', REPLACE(IFNULL(splitIds, ''), ' ', ''), ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS e
  ON DUPLICATE KEY UPDATE ForecastingRuleID = IF(updateForecastingRuleID, VALUES(ForecastingRuleID), ForecastingRuleEntity.ForecastingRuleID),
    CopyEntityID = IF(updateCopyEntityID, VALUES(CopyEntityID), ForecastingRuleEntity.CopyEntityID),
    CopyDateEnd = IF(updateCopyDateEnd, VALUES(CopyDateEnd), ForecastingRuleEntity.CopyDateEnd);
