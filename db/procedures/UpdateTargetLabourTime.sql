DROP PROCEDURE IF EXISTS UpdateTargetLabourTime;
CREATE PROCEDURE UpdateTargetLabourTime(IN entityID BIGINT, IN targetLabourTime DOUBLE, IN totalManagementHours DOUBLE, IN totalCrewHours DOUBLE)
UPDATE Schedule s SET s.TargetLabourTime = targetLabourTime, s.TotalManagementHours = totalManagementHours, s.TotalCrewHours = totalCrewHours WHERE s.EntityID = entityID;
