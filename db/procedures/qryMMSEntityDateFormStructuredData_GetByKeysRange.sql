CREATE PROCEDURE qryMMSEntityDateFormStructuredData_GetByKeysRange(IN entityID BIGINT, IN startDateKey DATETIME, IN endDateKey DATETIME, IN extraKey VARCHAR(100))
SELECT d.EntityID, d.DateKey, d.ExtraKey, d.Contents FROM EntityDateFormStructuredData d WHERE d.EntityID = entityID AND d.DateKey BETWEEN startDateKey AND endDateKey AND d.ExtraKey = extraKey ORDER BY d.DateKey;
