DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_Delete;
DELIMITER //
CREATE PROCEDURE qryRENVATECAttendShift_Delete(IN attendShiftID BIGINT)
BEGIN
  DELETE FROM AttendShiftBreak WHERE AttendShiftBreak.AttendShiftID = attendShiftID;
  DELETE FROM AttendShift WHERE AttendShift.AttendShiftID = attendShiftID;
END//
DELIMITER ;
