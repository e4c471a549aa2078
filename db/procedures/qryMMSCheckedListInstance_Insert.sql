DELIMITER //
CREATE PROCEDURE qryMMSCheckedListInstance_Insert(IN actionItemInstanceID BIGINT, IN title VARCHAR(200), IN description VARCHAR(1000), IN isComplete BOOLEAN, IN userID BIGINT,
  IN completionDate DATETIME, IN notes VARCHAR(1000), IN reportLinkName VARCHAR(200), IN entityID BIGINT, INOUT checkedListInstanceID BIGINT)
BEGIN
  -- An instance of no action item comes with Integer.MinValue as its link.
  INSERT INTO CheckedListInstance (ActionItemInstanceID, Title, Description, IsComplete, UserID, CompletionDate, Notes, ReportLinkName, EntityID)
  VALUES (NULLIF(actionItemInstanceID, -2147483648), title, description, isComplete, userID, completionDate, notes, reportLinkName, entityID);
  SET checkedListInstanceID = LAST_INSERT_ID();
END//
DELIMITER ;
