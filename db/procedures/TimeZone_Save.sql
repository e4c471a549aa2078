CREATE PROCEDURE TimeZone_Save(IN Id BIGINT, IN TimeZone VARCHAR(100), IN TimeZoneOffset DOUBLE)
-- a new time zone (no id) is added, or its offset taken when one of that name is already stored; a known one is updated
INSERT INTO TimeZone (Id, TimeZone, TimeZoneOffset) VALUES (NULLIF(Id, 0), TimeZone, TimeZoneOffset)
ON DUPLICATE KEY UPDATE TimeZone = VALUES(TimeZone), TimeZoneOffset = VALUES(TimeZoneOffset);
