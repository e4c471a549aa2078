DROP PROCEDURE IF EXISTS qryRENVATECVoidType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECVoidType_InsertAndReturn(IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO VoidType (PollPOSID, Code, Description) VALUES (pollPosID, code, description);
  SELECT t.* FROM VoidType t WHERE t.VoidTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
