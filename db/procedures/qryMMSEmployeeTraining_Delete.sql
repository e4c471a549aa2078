DROP PROCEDURE IF EXISTS qryMMSEmployeeTraining_Delete;
CREATE PROCEDURE qryMMSEmployeeTraining_Delete(IN employeeTrainingID BIGINT)
DELETE FROM EmployeeTraining WHERE EmployeeTraining.EmployeeTrainingID = employeeTrainingID;
