DROP PROCEDURE IF EXISTS qryMMSJobTraining_Insert;
CREATE PROCEDURE qryMMSJobTraining_Insert(IN jobID BIGINT, IN trainingQualificationID BIGINT, IN jobTrainingID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO JobTraining (JobID, TrainingQualificationID, JobTrainingID) VALUES (jobID, trainingQualificationID, NULLIF(jobTrainingID, 0));
