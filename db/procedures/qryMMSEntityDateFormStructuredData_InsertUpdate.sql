CREATE PROCEDURE qryMMSEntityDateFormStructuredData_InsertUpdate(IN entityID BIGINT, IN dateKey DATETIME, IN extraKey VARCHAR(100), IN contents LONGTEXT)
INSERT INTO EntityDateFormStructuredData (EntityID, DateKey, ExtraKey, Contents, Saved) VALUES (entityID, dateKey, extraKey, contents, UTC_TIMESTAMP())
ON DUPLICATE KEY UPDATE Contents = VALUES(Contents), Saved = VALUES(Saved);
