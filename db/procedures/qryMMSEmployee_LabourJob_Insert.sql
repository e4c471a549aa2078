DROP PROCEDURE IF EXISTS qryMMSEmployee_LabourJob_Insert;
DELIMITER //
CREATE PROCEDURE qryMMSEmployee_LabourJob_Insert(IN systemEmployeeId BIGINT, IN jobId BIGINT, IN payRate DECIMAL(19,4), IN isPrimary BOOLEAN, OUT newJobId INT)
BEGIN
  -- an employee has one primary job
  IF isPrimary THEN
    UPDATE EmployeeJob j SET j.IsPrimary = 0 WHERE j.EmployeeID = systemEmployeeId;
  END IF;
  INSERT INTO EmployeeJob (EmployeeID, JobID, PayRate, IsPrimary) VALUES (systemEmployeeId, jobId, payRate, isPrimary);
  SET newJobId = LAST_INSERT_ID();
END//
DELIMITER ;
