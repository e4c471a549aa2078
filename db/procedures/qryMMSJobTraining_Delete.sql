DROP PROCEDURE IF EXISTS qryMMSJobTraining_Delete;
CREATE PROCEDURE qryMMSJobTraining_Delete(IN jobTrainingID BIGINT)
DELETE FROM JobTraining WHERE JobTraining.JobTrainingID = jobTrainingID;
