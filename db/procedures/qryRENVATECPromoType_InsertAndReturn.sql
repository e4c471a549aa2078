DROP PROCEDURE IF EXISTS qryRENVATECPromoType_InsertAndReturn;
DELIMITER //
CREATE PROCEDURE qryRENVATECPromoType_InsertAndReturn(IN pollPosID BIGINT, IN code VARCHAR(50), IN description VARCHAR(200))
BEGIN
  INSERT INTO PromoType (PollPOSID, Code, Description) VALUES (pollPosID, code, description);
  SELECT t.* FROM PromoType t WHERE t.PromoTypeID = LAST_INSERT_ID();
END//
DELIMITER ;
