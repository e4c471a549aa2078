CREATE PROCEDURE qryMMSCheckedListDetail_Update(IN checkedListDetailID BIGINT, IN checkedListID BIGINT, IN title VARCHAR(200), IN sortOrder INT, IN answerType VARCHAR(50),
  IN allowedValues VARCHAR(1000), IN minScore DECIMAL(18,4), IN maxScore DECIMAL(18,4), IN minAcceptable DECIMAL(18,4), IN maxAcceptable DECIMAL(18,4), IN weight DECIMAL(18,4),
  IN standard VARCHAR(1000), IN checkedListCorrectiveActionID BIGINT, IN question VARCHAR(1000), IN help VARCHAR(1000), IN isOptional BOOLEAN, IN checkedListDetailCategoryID BIGINT,
  IN checkedListDetailSubCategoryID BIGINT, IN canAssignUser BOOLEAN)
UPDATE CheckedListDetail d SET d.CheckedListID = checkedListID, d.Title = title, d.SortOrder = sortOrder, d.AnswerType = answerType, d.AllowedValues = allowedValues,
  d.MinScore = minScore, d.MaxScore = maxScore, d.MinAcceptable = minAcceptable, d.MaxAcceptable = maxAcceptable, d.Weight = weight, d.Standard = standard,
  d.CheckedListCorrectiveActionID = checkedListCorrectiveActionID, d.Question = question, d.Help = help, d.IsOptional = isOptional,
  d.CheckedListDetailCategoryID = checkedListDetailCategoryID, d.CheckedListDetailSubCategoryID = checkedListDetailSubCategoryID, d.CanAssignUser = canAssignUser
WHERE d.CheckedListDetailID = checkedListDetailID;
