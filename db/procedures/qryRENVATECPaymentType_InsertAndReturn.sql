DROP PROCEDURE IF EXISTS qryRENVATECPaymentType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECPaymentType_InsertAndReturn(IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO PaymentType (PollPOSID, Code, Description) VALUES (pollPosID, code, description);
  SELECT t.* FROM PaymentType t WHERE t.PaymentTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
