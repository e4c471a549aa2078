DROP PROCEDURE IF EXISTS qryMMSSchedulePayScaleType_ListAll;
CREATE PROCEDURE qryMMSSchedulePayScaleType_ListAll()
SELECT t.* FROM SchedulePayScaleType t ORDER BY t.Name;
