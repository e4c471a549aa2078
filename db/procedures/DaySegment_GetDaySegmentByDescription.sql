CREATE PROCEDURE DaySegment_GetDaySegmentByDescription(IN daySegment VARCHAR(100), IN entityID BIGINT)
SELECT d.DaySegmentID, d.EntityID, d.Description, d.StartTime FROM DaySegment d WHERE d.Description = daySegment AND d.EntityID = entityID;
