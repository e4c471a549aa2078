DROP PROCEDURE IF EXISTS qryMMSEmployeeTrainingDetail_Update;
CREATE PROCEDURE qryMMSEmployeeTrainingDetail_Update(IN employeeTrainingDetailID BIGINT, IN employeeTrainingID BIGINT, IN trainingCourseID BIGINT, IN targetDate DATETIME, IN percentageComplete VARCHAR(255), IN status VARCHAR(255))
UPDATE EmployeeTrainingDetail x SET x.EmployeeTrainingID = employeeTrainingID, x.TrainingCourseID = trainingCourseID, x.TargetDate = targetDate, x.PercentageComplete = percentageComplete, x.Status = status WHERE x.EmployeeTrainingDetailID = employeeTrainingDetailID;
