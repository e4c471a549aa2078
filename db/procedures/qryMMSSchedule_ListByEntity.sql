DROP PROCEDURE IF EXISTS qryMMSSchedule_ListByEntity;
CREATE PROCEDURE qryMMSSchedule_ListByEntity(IN entityID BIGINT)
SELECT s.* FROM Schedule s WHERE s.EntityID = entityID ORDER BY s.ScheduleID;
