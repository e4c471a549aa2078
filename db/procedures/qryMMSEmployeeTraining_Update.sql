DROP PROCEDURE IF EXISTS qryMMSEmployeeTraining_Update;
CREATE PROCEDURE qryMMSEmployeeTraining_Update(IN employeeTrainingID BIGINT, IN userID BIGINT, IN trainingQualificationID BIGINT, IN targetDate DATETIME, IN percentageComplete VARCHAR(255), IN status VARCHAR(255))
UPDATE EmployeeTraining x SET x.UserID = userID, x.TrainingQualificationID = trainingQualificationID, x.TargetDate = targetDate, x.PercentageComplete = percentageComplete, x.Status = status WHERE x.EmployeeTrainingID = employeeTrainingID;
