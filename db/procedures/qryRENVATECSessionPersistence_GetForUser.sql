CREATE PROCEDURE qryRENVATECSessionPersistence_GetForUser(IN userID BIGINT)
SELECT s.UserID, s.PersistenceKey, s.PersistenceValue FROM SessionPersistence s WHERE s.UserID = userID ORDER BY s.PersistenceKey;
