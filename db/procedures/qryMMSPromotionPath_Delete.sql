DROP PROCEDURE IF EXISTS qryMMSPromotionPath_Delete;
DELIMITER //
CREATE PROCEDURE qryMMSPromotionPath_Delete(IN promoPathId BIGINT)
BEGIN
  -- the path with its jobs and their actions
  DELETE a FROM PromotionPathJobActions a JOIN PromotionPathJobs j ON j.PromotionPathJobID = a.PromotionPathJobID WHERE j.PromotionPathID = promoPathId;
  DELETE FROM PromotionPathJobs WHERE PromotionPathJobs.PromotionPathID = promoPathId;
  DELETE FROM PromotionPath WHERE PromotionPath.PromotionPathID = promoPathId;
END//
DELIMITER ;
