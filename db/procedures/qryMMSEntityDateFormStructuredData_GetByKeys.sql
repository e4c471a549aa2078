CREATE PROCEDURE qryMMSEntityDateFormStructuredData_GetByKeys(IN entityID BIGINT, IN dateKey DATETIME, IN extraKey VARCHAR(100))
SELECT d.EntityID, d.DateKey, d.ExtraKey, d.Contents FROM EntityDateFormStructuredData d WHERE d.EntityID = entityID AND d.DateKey = dateKey AND d.ExtraKey = extraKey;
