DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobActions_CheckExist;
CREATE PROCEDURE qryMMSPromotionPathJobActions_CheckExist(IN promotionPathJobActionId BIGINT, IN promotionPathJobID BIGINT, IN toJobID BIGINT)
-- another action of the path's job to the same job
SELECT COUNT(*) FROM PromotionPathJobActions a WHERE a.PromotionPathJobID = promotionPathJobID AND a.ToJobID = toJobID AND a.PromotionPathJobActionId <> IFNULL(promotionPathJobActionId, 0);
