CREATE PROCEDURE qryMMSPromotion_CheckPromotionNameExists(IN promotionTitle VARCHAR(200), IN excludePromotionID BIGINT)
SELECT CAST(EXISTS (SELECT 1 FROM Promotion p WHERE p.PromotionTitle = promotionTitle AND p.PromotionID <> excludePromotionID) AS SIGNED);
