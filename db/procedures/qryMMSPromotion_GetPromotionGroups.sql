CREATE PROCEDURE qryMMSPromotion_GetPromotionGroups()
SELECT DISTINCT p.PromotionGroup FROM Promotion p WHERE p.PromotionGroup IS NOT NULL ORDER BY p.PromotionGroup;
