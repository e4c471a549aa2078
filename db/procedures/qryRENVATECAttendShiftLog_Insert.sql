DROP PROCEDURE IF EXISTS qryRENVATECAttendShiftLog_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShiftLog_Insert(IN attendShiftID BIGINT, IN newStartTime DATETIME, IN newEndTime DATETIME, IN oldStartTime DATETIME, IN oldEndTime DATETIME,
  IN newPayStartTime DATETIME, IN newPayEndTime DATETIME, IN oldPayStartTime DATETIME, IN oldPayEndTime DATETIME, IN newJobID VARCHAR(20), IN oldJobID VARCHAR(20),
  IN newAuthorised VARCHAR(10), IN oldAuthorised VARCHAR(10), IN username VARCHAR(256), IN `now` DATETIME, IN action INT)
BEGIN
  INSERT INTO AttendShiftLog (AttendShiftID, NewStartTime, NewEndTime, OldStartTime, OldEndTime, NewPayStartTime, NewPayEndTime, OldPayStartTime, OldPayEndTime,
    NewJobID, OldJobID, NewAuthorised, OldAuthorised, Username, Logged, Action)
  VALUES (attendShiftID, newStartTime, newEndTime, oldStartTime, oldEndTime, newPayStartTime, newPayEndTime, oldPayStartTime, oldPayEndTime,
    newJobID, oldJobID, newAuthorised, oldAuthorised, username, `now`, action);
  SELECT LAST_INSERT_ID() AS AttendShiftLogID;
END//
DELIMITER ;
