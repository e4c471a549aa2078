DROP PROCEDURE IF EXISTS qryMMSEmployeeTrainingDetail_GetByEmployeeTrainingID;
CREATE PROCEDURE qryMMSEmployeeTrainingDetail_GetByEmployeeTrainingID(IN employeeTrainingID INT)
SELECT x.* FROM EmployeeTrainingDetail x WHERE x.EmployeeTrainingID = employeeTrainingID ORDER BY x.TargetDate, x.EmployeeTrainingDetailID;
