DROP PROCEDURE IF EXISTS qryMMSRefundType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryMMSRefundType_InsertAndReturn(IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO RefundType (PollPOSID, Code, Description) VALUES (pollPosID, code, description);
  SELECT t.* FROM RefundType t WHERE t.RefundTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
