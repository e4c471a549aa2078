CREATE PROCEDURE qryMMSRuleset_GetByModuleEntityID(IN ruleModule INT, IN entityId BIGINT)
SELECT r.RulesetID, r.RuleModule, r.EntityID, g.GroupType, g.GroupXml FROM Ruleset r LEFT JOIN RuleGroup g ON g.RulesetID = r.RulesetID
WHERE r.RulesetID = (SELECT MAX(m.RulesetID) FROM Ruleset m WHERE m.RuleModule = ruleModule AND m.EntityID = entityId) ORDER BY g.RuleGroupID;
