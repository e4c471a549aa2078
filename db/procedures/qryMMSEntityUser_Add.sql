CREATE PROCEDURE qryMMSEntityUser_Add(IN entityIDs TEXT, IN userID BIGINT, IN isDefault BOOLEAN)
INSERT IGNORE INTO EntityUser (EntityID, UserID, IsDefault)
SELECT ids.EntityID, userID, isDefault FROM JSON_TABLE(CONCAT('[', entityIDs, ']'), '$[*]' COLUMNS (EntityID BIGINT PATH '$')) AS ids;
