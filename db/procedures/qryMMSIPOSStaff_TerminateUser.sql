CREATE PROCEDURE qryMMSIPOSStaff_TerminateUser(IN userID BIGINT)
UPDATE IPOSStaff s SET s.IsTerminated = TRUE WHERE s.UserID = userID;
