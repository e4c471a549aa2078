DROP PROCEDURE IF EXISTS qryMMSJobsAndRoles_GetAll;
DELIMITER //
CREATE PROCEDURE qryMMSJobsAndRoles_GetAll(IN configurationInteger INT)
BEGIN
  -- the jobs (their age category only when age categories are in use, configurationInteger = 1), then the labour roles
  SELECT j.JobID, j.Name, j.SortOrder, j.CalculatePayroll, j.EarlyClockIn, j.EarlyClockOut, j.LateClockIn, j.LateClockOut,
    IF(configurationInteger = 1, j.LabourAgeCategoryID, 0) AS LabourAgeCategoryID
  FROM Job j ORDER BY j.SortOrder, j.Name;
  SELECT r.RoleID, r.RoleName FROM LabourRole r ORDER BY r.RoleName;
END//
DELIMITER ;
