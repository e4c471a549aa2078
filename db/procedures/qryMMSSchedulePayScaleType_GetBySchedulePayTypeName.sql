CREATE PROCEDURE qryMMSSchedulePayScaleType_GetBySchedulePayTypeName(IN schedulePayTypeNamee VARCHAR(100))
SELECT t.* FROM SchedulePayScaleType t WHERE t.Name = schedulePayTypeNamee;
