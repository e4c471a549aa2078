CREATE PROCEDURE qryMMSMXDay_DeleteDaysByRange(IN entityId BIGINT, IN startTime DATETIME, IN endTime DATETIME)
DELETE s, d FROM MXDay d LEFT JOIN MXDayShift s ON s.MXDayID = d.MXDayID WHERE d.EntityID = entityId AND d.DayOpen < endTime AND d.DayClose > startTime;
