DROP PROCEDURE IF EXISTS qryMMSEmployeeJob_GetPrimaryJobID_ByEmployeeID;
CREATE PROCEDURE qryMMSEmployeeJob_GetPrimaryJobID_ByEmployeeID(IN employeeID BIGINT)
SELECT j.JobID AS JobId FROM EmployeeJob j WHERE j.EmployeeID = employeeID AND j.IsPrimary = 1;
