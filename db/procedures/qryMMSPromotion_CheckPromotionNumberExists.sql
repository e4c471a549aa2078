CREATE PROCEDURE qryMMSPromotion_CheckPromotionNumberExists(IN promotionNumber INT, IN excludePromotionID BIGINT)
SELECT CAST(EXISTS (SELECT 1 FROM Promotion p WHERE p.PromotionNumber = promotionNumber AND p.PromotionID <> excludePromotionID) AS SIGNED);
