DROP PROCEDURE IF EXISTS qryMMSEmployeeTraining_Insert;
CREATE PROCEDURE qryMMSEmployeeTraining_Insert(IN userID BIGINT, IN trainingQualificationID BIGINT, IN targetDate DATETIME, IN percentageComplete VARCHAR(255), IN status VARCHAR(255), IN employeeTrainingID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO EmployeeTraining (UserID, TrainingQualificationID, TargetDate, PercentageComplete, Status, EmployeeTrainingID) VALUES (userID, trainingQualificationID, targetDate, percentageComplete, status, NULLIF(employeeTrainingID, 0));
