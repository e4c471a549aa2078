DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobs_CheckExist;
CREATE PROCEDURE qryMMSPromotionPathJobs_CheckExist(IN promotionPathJobID BIGINT, IN promotionPathID BIGINT, IN jobID BIGINT)
-- another job entry of the path for the same job
SELECT COUNT(*) FROM PromotionPathJobs j WHERE j.PromotionPathID = promotionPathID AND j.JobID = jobID AND j.PromotionPathJobID <> IFNULL(promotionPathJobID, 0);
