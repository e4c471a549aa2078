DELIMITER //
CREATE PROCEDURE qryMMSCheckedListInstanceDetail_Insert(IN checkedListInstanceID BIGINT, IN title VARCHAR(200), IN question VARCHAR(1000), IN help VARCHAR(1000), IN sortOrder INT,
  IN answerType VARCHAR(50), IN allowedValues VARCHAR(1000), IN minScore DECIMAL(18,4), IN maxScore DECIMAL(18,4), IN minAcceptable DECIMAL(18,4), IN maxAcceptable DECIMAL(18,4),
  IN weight DECIMAL(18,4), IN standard VARCHAR(1000), IN comment VARCHAR(1000), IN isComplete BOOLEAN, IN isOptional BOOLEAN, IN completionDate DATETIME, IN textAnswer VARCHAR(1000),
  IN numericAnswer DECIMAL(18,4), IN checkedListInstanceCorrectiveActionID BIGINT, IN checkedListDetailCategoryID BIGINT, IN checkedListDetailSubCategoryID BIGINT,
  IN canAssignUser BOOLEAN, IN assignedTaskUserID BIGINT, IN completedByUserID BIGINT, OUT identity INT)
BEGIN
  INSERT INTO CheckedListInstanceDetail (CheckedListInstanceID, Title, Question, Help, SortOrder, AnswerType, AllowedValues, MinScore, MaxScore, MinAcceptable, MaxAcceptable,
    Weight, Standard, Comment, IsComplete, IsOptional, CompletionDate, TextAnswer, NumericAnswer, CheckedListInstanceCorrectiveActionID, CheckedListDetailCategoryID,
    CheckedListDetailSubCategoryID, CanAssignUser, AssignedTaskUserID, CompletedByUserID)
  VALUES (checkedListInstanceID, title, question, help, sortOrder, answerType, allowedValues, minScore, maxScore, minAcceptable, maxAcceptable,
    weight, standard, comment, isComplete, isOptional, completionDate, textAnswer, numericAnswer, checkedListInstanceCorrectiveActionID, checkedListDetailCategoryID,
    checkedListDetailSubCategoryID, canAssignUser, assignedTaskUserID, completedByUserID);
  SET identity = LAST_INSERT_ID();
END//
DELIMITER ;
