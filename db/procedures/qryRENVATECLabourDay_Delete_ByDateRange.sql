DROP PROCEDURE IF EXISTS qryRENVATECLabourDay_Delete_ByDateRange;
CREATE PROCEDURE qryRENVATECLabourDay_Delete_ByDateRange(IN entityID BIGINT, IN startTime DATETIME, IN endTime DATETIME)
DELETE d, s FROM LabourDay d LEFT JOIN LabourShift s ON s.LabourDayID = d.LabourDayID
WHERE d.EntityID = entityID AND d.StartTime < endTime AND d.EndTime > startTime;
