CREATE PROCEDURE qryMMSMXDayRules_GetRuleByEntityID(IN entityID BIGINT)
SELECT r.* FROM MXDayRules r WHERE r.EntityID = entityID;
