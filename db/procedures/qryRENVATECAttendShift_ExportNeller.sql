DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ExportNeller;
CREATE PROCEDURE qryRENVATECAttendShift_ExportNeller(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN currentTime DATETIME)
-- Neller takes the rows of the Accrivia export: shifts ended by the current time
CALL qryRENVATECAttendShift_ExportAccrivia(entityID, startDate, endDate, currentTime);
