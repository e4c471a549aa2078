DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobActions_Update;
CREATE PROCEDURE qryMMSPromotionPathJobActions_Update(IN promotionPathJobActionId BIGINT, IN toJobID BIGINT, IN jobAction VARCHAR(50))
UPDATE PromotionPathJobActions a SET a.ToJobID = toJobID, a.JobAction = jobAction WHERE a.PromotionPathJobActionId = promotionPathJobActionId;
