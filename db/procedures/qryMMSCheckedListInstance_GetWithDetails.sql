DELIMITER //
-- The user's checklist instances of the entity for the day (the action item's day, else the completion day), then their lines.
CREATE PROCEDURE qryMMSCheckedListInstance_GetWithDetails(IN entityID BIGINT, IN userID BIGINT, IN day DATETIME)
BEGIN
  SELECT i.* FROM CheckedListInstance i LEFT JOIN ActionItemInstance a ON a.ActionItemInstanceID = i.ActionItemInstanceID
  WHERE i.EntityID = entityID AND i.UserID = userID AND DATE(COALESCE(a.ActionItemDate, i.CompletionDate)) = DATE(day) ORDER BY i.CheckedListInstanceID;
  SELECT d.* FROM CheckedListInstanceDetail d JOIN CheckedListInstance i ON i.CheckedListInstanceID = d.CheckedListInstanceID LEFT JOIN ActionItemInstance a ON a.ActionItemInstanceID = i.ActionItemInstanceID
  WHERE i.EntityID = entityID AND i.UserID = userID AND DATE(COALESCE(a.ActionItemDate, i.CompletionDate)) = DATE(day) ORDER BY d.CheckedListInstanceID, d.SortOrder, d.CheckedListInstanceDetailID;
END//
DELIMITER ;
