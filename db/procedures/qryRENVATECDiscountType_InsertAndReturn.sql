DROP PROCEDURE IF EXISTS qryRENVATECDiscountType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECDiscountType_InsertAndReturn(IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO DiscountType (PollPOSID, Code, Description) VALUES (pollPosID, code, description);
  SELECT t.* FROM DiscountType t WHERE t.DiscountTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
