CREATE PROCEDURE qryMMSEntityDateFormStructuredData_DeleteByKeys(IN entityId BIGINT, IN dateKey DATETIME, IN extraKey VARCHAR(100))
DELETE d FROM EntityDateFormStructuredData d WHERE d.EntityID = entityId AND d.DateKey = dateKey AND d.ExtraKey = extraKey;
