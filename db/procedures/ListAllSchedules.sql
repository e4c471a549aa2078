DROP PROCEDURE IF EXISTS ListAllSchedules;
CREATE PROCEDURE ListAllSchedules()
SELECT s.* FROM Schedule s ORDER BY s.EntityID, s.ScheduleID;
