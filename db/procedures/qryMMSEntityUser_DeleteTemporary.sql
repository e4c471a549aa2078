CREATE PROCEDURE qryMMSEntityUser_DeleteTemporary(IN userID BIGINT)
DELETE e FROM EntityUser e WHERE e.UserID = userID AND e.IsTemporary;
