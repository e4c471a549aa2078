DROP PROCEDURE IF EXISTS qryMMSEmployeeTrainingDetail_Insert;
CREATE PROCEDURE qryMMSEmployeeTrainingDetail_Insert(IN employeeTrainingID BIGINT, IN trainingCourseID BIGINT, IN targetDate DATETIME, IN percentageComplete VARCHAR(255), IN status VARCHAR(255), IN employeeTrainingDetailID BIGINT)
-- a new row; under the ID given when there is one
INSERT INTO EmployeeTrainingDetail (EmployeeTrainingID, TrainingCourseID, TargetDate, PercentageComplete, Status, EmployeeTrainingDetailID) VALUES (employeeTrainingID, trainingCourseID, targetDate, percentageComplete, status, NULLIF(employeeTrainingDetailID, 0));
