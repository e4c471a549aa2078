DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportMYOB;
CREATE PROCEDURE qryRENVATECAttendShift_ExportMYOB(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- MYOB takes the rows of the plain export
CALL qryRENVATECAttendShift_Export(entityID, startDate, endDate);
