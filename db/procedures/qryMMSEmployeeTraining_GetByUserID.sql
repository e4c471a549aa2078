DROP PROCEDURE IF EXISTS qryMMSEmployeeTraining_GetByUserID;
CREATE PROCEDURE qryMMSEmployeeTraining_GetByUserID(IN userID BIGINT)
SELECT x.* FROM EmployeeTraining x WHERE x.UserID = userID ORDER BY x.TargetDate, x.EmployeeTrainingID;
