DELIMITER //
CREATE PROCEDURE qryMMSCheckedListInstanceCorrectiveAction_Insert(IN checkedListInstanceID BIGINT, IN title VARCHAR(200), IN question VARCHAR(1000), IN help VARCHAR(1000),
  IN answerType VARCHAR(50), IN allowedValues VARCHAR(1000), IN isComplete BOOLEAN, IN isOptional BOOLEAN, IN completionDate DATETIME, IN textAnswer VARCHAR(1000),
  IN canAssignUser BOOLEAN, IN assignedTaskUserID BIGINT, OUT identity INT)
BEGIN
  INSERT INTO CheckedListInstanceCorrectiveAction (CheckedListInstanceID, Title, Question, Help, AnswerType, AllowedValues, IsComplete, IsOptional, CompletionDate, TextAnswer, CanAssignUser, AssignedTaskUserID)
  VALUES (checkedListInstanceID, title, question, help, answerType, allowedValues, isComplete, isOptional, completionDate, textAnswer, canAssignUser, assignedTaskUserID);
  SET identity = LAST_INSERT_ID();
END//
DELIMITER ;
