DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobs_Delete;
DELIMITER //
CREATE PROCEDURE qryMMSPromotionPathJobs_Delete(IN promoPathJobsId BIGINT)
BEGIN
  -- the path's job with its actions
  DELETE FROM PromotionPathJobActions WHERE PromotionPathJobActions.PromotionPathJobID = promoPathJobsId;
  DELETE FROM PromotionPathJobs WHERE PromotionPathJobs.PromotionPathJobID = promoPathJobsId;
END//
DELIMITER ;
