CREATE PROCEDURE qryMMSMXDayRules_ListByRuleType(IN ruleType SMALLINT)
SELECT r.* FROM MXDayRules r WHERE r.Type = ruleType ORDER BY r.EntityID;
