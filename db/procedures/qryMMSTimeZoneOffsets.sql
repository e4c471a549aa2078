CREATE PROCEDURE qryMMSTimeZoneOffsets()
SELECT t.EntityId, t.TimeZoneOffset FROM TimeZoneOffsets t;
