CREATE PROCEDURE qryMMSCheckedListInstance_Update(IN checkedListInstanceID BIGINT, IN actionItemInstanceID BIGINT, IN title VARCHAR(200), IN description VARCHAR(1000),
  IN isComplete BOOLEAN, IN userID BIGINT, IN completionDate DATETIME, IN notes VARCHAR(1000), IN reportLinkName VARCHAR(200))
UPDATE CheckedListInstance i SET i.ActionItemInstanceID = NULLIF(actionItemInstanceID, -2147483648), i.Title = title, i.Description = description, i.IsComplete = isComplete,
  i.UserID = userID, i.CompletionDate = completionDate, i.Notes = notes, i.ReportLinkName = reportLinkName
WHERE i.CheckedListInstanceID = checkedListInstanceID;
