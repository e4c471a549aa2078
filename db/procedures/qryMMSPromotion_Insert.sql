DELIMITER //
CREATE PROCEDURE qryMMSPromotion_Insert(IN promotionGroup VARCHAR(100), IN promotionTitle VARCHAR(200), IN promotionNumber INT, IN promotionID BIGINT)
BEGIN
  IF COALESCE(promotionID, 0) = 0 THEN
    INSERT INTO Promotion (PromotionGroup, PromotionTitle, PromotionNumber) VALUES (promotionGroup, promotionTitle, promotionNumber);
  ELSE
    UPDATE Promotion p SET p.PromotionGroup = promotionGroup, p.PromotionTitle = promotionTitle, p.PromotionNumber = promotionNumber WHERE p.PromotionID = promotionID;
  END IF;
END//
DELIMITER ;
