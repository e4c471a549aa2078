CREATE PROCEDURE qryMMSCheckedListInstance_GetWithDetails_2(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT d.* FROM CheckedListInstanceDetail d JOIN CheckedListInstance i ON i.CheckedListInstanceID = d.CheckedListInstanceID
WHERE i.EntityID = entityID AND d.CompletionDate BETWEEN startDate AND endDate ORDER BY d.CompletionDate, d.CheckedListInstanceDetailID;
