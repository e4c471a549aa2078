CREATE PROCEDURE TimeZone_GetTimeZones()
SELECT t.Id, t.TimeZone, t.TimeZoneOffset FROM TimeZone t ORDER BY t.TimeZone;
