DROP PROCEDURE IF EXISTS qryMMSJobTraining_Update;
CREATE PROCEDURE qryMMSJobTraining_Update(IN jobTrainingID BIGINT, IN jobID BIGINT, IN trainingQualificationID BIGINT)
UPDATE JobTraining x SET x.JobID = jobID, x.TrainingQualificationID = trainingQualificationID WHERE x.JobTrainingID = jobTrainingID;
