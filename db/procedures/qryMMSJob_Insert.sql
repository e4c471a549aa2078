DROP PROCEDURE IF EXISTS qryMMSJob_Insert;
CREATE PROCEDURE qryMMSJob_Insert(IN name VARCHAR(100), IN sortOrder INT, IN calculatePayroll VARCHAR(10), IN earlyClockIn VARCHAR(10), IN earlyClockOut VARCHAR(10),
  IN lateClockIn VARCHAR(10), IN lateClockOut VARCHAR(10), IN labourAgeCategoryID BIGINT, IN jobID BIGINT)
-- a job under the ID given, or a new ID when none is given
INSERT INTO Job (JobID, Name, SortOrder, CalculatePayroll, EarlyClockIn, EarlyClockOut, LateClockIn, LateClockOut, LabourAgeCategoryID)
VALUES (NULLIF(jobID, 0), name, IFNULL(sortOrder, 0), calculatePayroll, earlyClockIn, earlyClockOut, lateClockIn, lateClockOut, IFNULL(labourAgeCategoryID, 0));
