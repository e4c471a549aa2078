CREATE PROCEDURE qryMMSEntityDateFormInstance_InsertUpdate(IN entityID BIGINT, IN value2 DATETIME, IN formID INT, IN version INT, IN contents LONGTEXT)
-- value2: the date of the entity's copy of the form
INSERT INTO EntityDateFormInstance (EntityID, `Date`, FormID, Version, Contents) VALUES (entityID, value2, formID, version, contents)
ON DUPLICATE KEY UPDATE Version = VALUES(Version), Contents = VALUES(Contents);
