DELIMITER //
-- A new instance of the action item instance's checklist, with a line for each of its details.
CREATE PROCEDURE qryMMSCheckedListInstance_CreateFromActionItemInstance(IN actionItemInstanceID INT)
BEGIN
  DECLARE newInstance INT;
  INSERT INTO CheckedListInstance (ActionItemInstanceID, EntityID, Title, Description, ReportLinkName)
  SELECT ai.ActionItemInstanceID, ai.EntityID, c.Title, c.Description, c.ReportLinkName FROM ActionItemInstance ai JOIN ActionItem a ON a.ActionItemID = ai.ActionItemID
  JOIN CheckedList c ON c.CheckedListID = a.CheckedListID WHERE ai.ActionItemInstanceID = actionItemInstanceID;
  IF ROW_COUNT() > 0 THEN
    SET newInstance = LAST_INSERT_ID();
    INSERT INTO CheckedListInstanceDetail (CheckedListInstanceID, Title, Question, Help, SortOrder, AnswerType, AllowedValues, MinScore, MaxScore, MinAcceptable, MaxAcceptable,
      Weight, Standard, IsOptional, CheckedListDetailCategoryID, CheckedListDetailSubCategoryID, CanAssignUser)
    SELECT newInstance, d.Title, d.Question, d.Help, d.SortOrder, d.AnswerType, d.AllowedValues, d.MinScore, d.MaxScore, d.MinAcceptable, d.MaxAcceptable,
      d.Weight, d.Standard, d.IsOptional, d.CheckedListDetailCategoryID, d.CheckedListDetailSubCategoryID, d.CanAssignUser
    FROM ActionItemInstance ai JOIN ActionItem a ON a.ActionItemID = ai.ActionItemID JOIN CheckedListDetail d ON d.CheckedListID = a.CheckedListID
    WHERE ai.ActionItemInstanceID = actionItemInstanceID;
  END IF;
  SELECT i.* FROM CheckedListInstance i WHERE i.CheckedListInstanceID = newInstance;
END//
DELIMITER ;
