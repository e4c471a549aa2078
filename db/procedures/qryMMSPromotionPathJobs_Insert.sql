DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobs_Insert;
CREATE PROCEDURE qryMMSPromotionPathJobs_Insert(IN promotionPathID BIGINT, IN jobID BIGINT, IN promotionPathJobID BIGINT)
INSERT INTO PromotionPathJobs (PromotionPathJobID, PromotionPathID, JobID) VALUES (NULLIF(promotionPathJobID, 0), promotionPathID, jobID);
