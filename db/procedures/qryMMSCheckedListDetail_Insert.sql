DELIMITER //
CREATE PROCEDURE qryMMSCheckedListDetail_Insert(IN checkedListID BIGINT, IN title VARCHAR(200), IN sortOrder INT, IN answerType VARCHAR(50), IN allowedValues VARCHAR(1000),
  IN minScore DECIMAL(18,4), IN maxScore DECIMAL(18,4), IN minAcceptable DECIMAL(18,4), IN maxAcceptable DECIMAL(18,4), IN weight DECIMAL(18,4), IN standard VARCHAR(1000),
  IN checkedListCorrectiveActionID BIGINT, IN question VARCHAR(1000), IN help VARCHAR(1000), IN isOptional BOOLEAN, IN checkedListDetailCategoryID BIGINT,
  IN checkedListDetailSubCategoryID BIGINT, IN canAssignUser BOOLEAN, OUT identity INT)
BEGIN
  INSERT INTO CheckedListDetail (CheckedListID, Title, SortOrder, AnswerType, AllowedValues, MinScore, MaxScore, MinAcceptable, MaxAcceptable, Weight, Standard,
    CheckedListCorrectiveActionID, Question, Help, IsOptional, CheckedListDetailCategoryID, CheckedListDetailSubCategoryID, CanAssignUser)
  VALUES (checkedListID, title, sortOrder, answerType, allowedValues, minScore, maxScore, minAcceptable, maxAcceptable, weight, standard,
    checkedListCorrectiveActionID, question, help, isOptional, checkedListDetailCategoryID, checkedListDetailSubCategoryID, canAssignUser);
  SET identity = LAST_INSERT_ID();
END//
DELIMITER ;
