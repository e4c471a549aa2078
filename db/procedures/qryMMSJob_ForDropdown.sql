DROP PROCEDURE IF EXISTS qryMMSJob_ForDropdown;
CREATE PROCEDURE qryMMSJob_ForDropdown()
SELECT j.JobID, j.Name FROM Job j ORDER BY j.SortOrder, j.Name;
