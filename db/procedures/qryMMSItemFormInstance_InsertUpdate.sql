CREATE PROCEDURE qryMMSItemFormInstance_InsertUpdate(IN itemID BIGINT, IN formID INT, IN version INT, IN contents LONGTEXT)
INSERT INTO ItemFormInstance (ItemID, FormID, Version, Contents) VALUES (itemID, formID, version, contents)
ON DUPLICATE KEY UPDATE Version = VALUES(Version), Contents = VALUES(Contents);
