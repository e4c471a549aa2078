CREATE PROCEDURE qryMMSEntityDateFormInstance_InsertUpdate(IN entityID BIGINT, IN formDate DATETIME, IN formID INT, IN version INT, IN contents LONGTEXT)
-- formDate: the date of the entity's copy of the form
INSERT INTO EntityDateFormInstance (EntityID, `Date`, FormID, Version, Contents) VALUES (entityID, formDate, formID, version, contents)
ON DUPLICATE KEY UPDATE Version = VALUES(Version), Contents = VALUES(Contents);
