CREATE PROCEDURE qryMMSItemFormStructuredData_InsertUpdate(IN itemID BIGINT, IN extraKey VARCHAR(100), IN contents LONGTEXT)
INSERT INTO ItemFormStructuredData (ItemID, ExtraKey, Contents) VALUES (itemID, extraKey, contents) ON DUPLICATE KEY UPDATE Contents = VALUES(Contents);
