DROP PROCEDURE IF EXISTS qryMMSJob_Update;
CREATE PROCEDURE qryMMSJob_Update(IN jobID BIGINT, IN name VARCHAR(100), IN sortOrder INT, IN calculatePayroll VARCHAR(10), IN earlyClockIn VARCHAR(10), IN earlyClockOut VARCHAR(10),
  IN lateClockIn VARCHAR(10), IN lateClockOut VARCHAR(10), IN labourAgeCategoryID BIGINT)
UPDATE Job j SET j.Name = name, j.SortOrder = IFNULL(sortOrder, 0), j.CalculatePayroll = calculatePayroll, j.EarlyClockIn = earlyClockIn, j.EarlyClockOut = earlyClockOut,
  j.LateClockIn = lateClockIn, j.LateClockOut = lateClockOut, j.LabourAgeCategoryID = IFNULL(labourAgeCategoryID, 0)
WHERE j.JobID = jobID;
