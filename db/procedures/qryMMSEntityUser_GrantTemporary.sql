CREATE PROCEDURE qryMMSEntityUser_GrantTemporary(IN userID BIGINT, IN entityID BIGINT)
INSERT INTO EntityUser (EntityID, UserID, IsDefault, IsTemporary) SELECT entityID, userID, FALSE, TRUE FROM DUAL
WHERE NOT EXISTS (SELECT 1 FROM EntityUser e WHERE e.UserID = userID AND e.EntityID = entityID);
