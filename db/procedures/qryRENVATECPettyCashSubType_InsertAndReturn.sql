DROP PROCEDURE IF EXISTS qryRENVATECPettyCashSubType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECPettyCashSubType_InsertAndReturn(IN pettyCashTypeID INT, IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO PettyCashSubType (PettyCashTypeID, PollPOSID, Code, Description) VALUES (pettyCashTypeID, pollPosID, code, description);
  SELECT t.* FROM PettyCashSubType t WHERE t.PettyCashSubTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
