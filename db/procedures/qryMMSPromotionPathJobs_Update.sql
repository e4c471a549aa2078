DROP PROCEDURE IF EXISTS qryMMSPromotionPathJobs_Update;
CREATE PROCEDURE qryMMSPromotionPathJobs_Update(IN promotionPathJobID BIGINT, IN jobID BIGINT)
UPDATE PromotionPathJobs j SET j.JobID = jobID WHERE j.PromotionPathJobID = promotionPathJobID;
