DROP PROCEDURE IF EXISTS qryRENVATECAttendShift_ListByStartTimeEntityID;
CREATE PROCEDURE qryRENVATECAttendShift_ListByStartTimeEntityID(IN startTime DATETIME, IN entityID BIGINT)
-- the entity's active shifts started on the day of the time
SELECT s.* FROM AttendShift s
WHERE s.EntityID = entityID AND s.Active = 1 AND s.StartTime >= DATE(startTime) AND s.StartTime < DATE(startTime) + INTERVAL 1 DAY ORDER BY s.StartTime, s.EmployeeID;
