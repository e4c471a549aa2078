CREATE PROCEDURE qryMMSEntity_UpdateTimeZoneOffsetHours()
-- each entity's offset becomes that of its time zone
INSERT INTO TimeZoneOffsets (EntityId, TimeZoneOffset) SELECT e.EntityID, t.TimeZoneOffset FROM Entity e JOIN TimeZone t ON t.Id = e.TimeZoneID
ON DUPLICATE KEY UPDATE TimeZoneOffset = VALUES(TimeZoneOffset);
