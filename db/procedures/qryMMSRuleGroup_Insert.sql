CREATE PROCEDURE qryMMSRuleGroup_Insert(IN rulesetID INT, IN typeName VARCHAR(255), IN ruleGroupXml MEDIUMTEXT)
INSERT INTO RuleGroup (RulesetID, GroupType, GroupXml) VALUES (rulesetID, typeName, ruleGroupXml);
