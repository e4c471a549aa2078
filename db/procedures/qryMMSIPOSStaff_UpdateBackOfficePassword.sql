CREATE PROCEDURE qryMMSIPOSStaff_UpdateBackOfficePassword(IN userID BIGINT, IN backOfficePassword VARCHAR(100))
UPDATE IPOSStaff s SET s.BackOfficePassword = backOfficePassword WHERE s.UserID = userID;
