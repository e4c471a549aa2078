CREATE PROCEDURE qryMMSCheckedListInstance_GetByActionItemDetails(IN entityID BIGINT, IN actionItemID INT, IN actionItemDate DATETIME)
SELECT i.* FROM CheckedListInstance i JOIN ActionItemInstance a ON a.ActionItemInstanceID = i.ActionItemInstanceID
WHERE i.EntityID = entityID AND a.ActionItemID = actionItemID AND DATE(a.ActionItemDate) = DATE(actionItemDate) ORDER BY i.IsComplete DESC, i.CheckedListInstanceID DESC;
