CREATE PROCEDURE qryMMSRuleset_GetByRulesetID(IN rulesetId INT)
SELECT r.RulesetID, r.RuleModule, r.EntityID, g.GroupType, g.GroupXml FROM Ruleset r LEFT JOIN RuleGroup g ON g.RulesetID = r.RulesetID
WHERE r.RulesetID = rulesetId ORDER BY g.RuleGroupID;
