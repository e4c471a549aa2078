DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobActions_Insert;
CREATE PROCEDURE qryMMSPromotionPathJobActions_Insert(IN promotionPathJobID BIGINT, IN toJobID BIGINT, IN jobAction VARCHAR(50), IN promotionPathJobActionId BIGINT)
INSERT INTO PromotionPathJobActions (PromotionPathJobActionId, PromotionPathJobID, ToJobID, JobAction) VALUES (NULLIF(promotionPathJobActionId, 0), promotionPathJobID, toJobID, jobAction);
