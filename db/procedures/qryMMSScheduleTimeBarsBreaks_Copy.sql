DROP PROCEDURE IF EXISTS qryMMSScheduleTimeBarsBreaks_Copy;
CREATE PROCEDURE qryMMSScheduleTimeBarsBreaks_Copy(IN scheduleTimeBarOldID BIGINT, IN scheduleTimeBarNewID BIGINT)
-- the old time bar's breaks copied onto the new one
INSERT INTO ScheduleTimeBarsBreaks (ScheduleTimeBarID, BreakStartTime, BreakEndTime, Deduct)
SELECT scheduleTimeBarNewID, b.BreakStartTime, b.BreakEndTime, b.Deduct FROM ScheduleTimeBarsBreaks b WHERE b.ScheduleTimeBarID = scheduleTimeBarOldID ORDER BY b.ScheduleTimeBarBreakID;
