CREATE PROCEDURE qryMMSCheckedListInstanceDetail_Update(IN checkedListInstanceDetailID BIGINT, IN isComplete BOOLEAN, IN textAnswer VARCHAR(1000), IN numericAnswer DECIMAL(18,4), IN canAssignUser BOOLEAN)
UPDATE CheckedListInstanceDetail d SET d.IsComplete = isComplete, d.TextAnswer = textAnswer, d.NumericAnswer = numericAnswer, d.CanAssignUser = canAssignUser
WHERE d.CheckedListInstanceDetailID = checkedListInstanceDetailID;
