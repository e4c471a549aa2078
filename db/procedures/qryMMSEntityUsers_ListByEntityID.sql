CREATE PROCEDURE qryMMSEntityUsers_ListByEntityID(IN entityId BIGINT)
SELECT e.EntityID, e.UserID, e.IsDefault, e.IsTemporary FROM EntityUser e WHERE e.EntityID = entityId ORDER BY e.UserID;
