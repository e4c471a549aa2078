CREATE PROCEDURE qryMMSRuleGroup_DeleteByRulesetID(IN rulesetID INT)
DELETE FROM RuleGroup WHERE RuleGroup.RulesetID = rulesetID;
