DELIMITER //
CREATE PROCEDURE qryMMSRuleset_Insert(IN ruleModule INT, IN entityID BIGINT)
BEGIN
  INSERT INTO Ruleset (RuleModule, EntityID) VALUES (ruleModule, IFNULL(entityID, 0));
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
