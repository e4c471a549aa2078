CREATE PROCEDURE qryMMSEntityDateFormStructuredData_GetDateOfLastSavedRecord(IN entityID BIGINT, IN `key` VARCHAR(100))
-- the latest day of the entity holding data under the key
SELECT MAX(d.DateKey) FROM EntityDateFormStructuredData d WHERE d.EntityID = entityID AND d.ExtraKey = `key`;
