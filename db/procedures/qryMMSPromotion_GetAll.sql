CREATE PROCEDURE qryMMSPromotion_GetAll()
SELECT p.PromotionID, p.PromotionNumber, p.PromotionGroup, p.PromotionTitle FROM Promotion p ORDER BY p.PromotionNumber;
