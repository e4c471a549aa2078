DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportHDS;
CREATE PROCEDURE qryRENVATECAttendShift_ExportHDS(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN currentTime DATETIME)
-- HDS takes the rows of the Accrivia export: shifts ended by the current time
CALL qryRENVATECAttendShift_ExportAccrivia(entityID, startDate, endDate, currentTime);
