DELIMITER //
CREATE PROCEDURE qryRENVATECSessionPersistence_Save(IN userId BIGINT, IN `key` VARCHAR(200), IN val TEXT)
BEGIN
  IF EXISTS (SELECT 1 FROM SessionPersistence s WHERE s.UserID = userId AND s.PersistenceKey = `key`) THEN
    UPDATE SessionPersistence s SET s.PersistenceValue = val WHERE s.UserID = userId AND s.PersistenceKey = `key`;
  ELSE
    INSERT INTO SessionPersistence (UserID, PersistenceKey, PersistenceValue) VALUES (userId, `key`, val);
  END IF;
END//
DELIMITER ;
