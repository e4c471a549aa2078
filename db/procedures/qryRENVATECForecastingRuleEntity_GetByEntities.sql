-- The rules of the listed stores, then (alwaysReturnDefault) the default rule, that of entity 0.
CREATE PROCEDURE qryRENVATECForecastingRuleEntity_GetByEntities(IN entityIds TEXT, IN alwaysReturnDefault BOOLEAN)
SELECT re.EntityID, re.ForecastingRuleID, re.CopyEntityID, re.CopyDateEnd FROM ForecastingRuleEntity re
WHERE FIND_IN_SET(re.EntityID, entityIds) OR (alwaysReturnDefault AND re.EntityID = 0)
ORDER BY re.EntityID = 0, re.EntityID;
