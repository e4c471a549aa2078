CREATE PROCEDURE qryMMSEntity_GetInvalidWeekEndingDates(IN weekEndingDates TEXT, IN delimiter VARCHAR(10))
-- the given dates (yyyy/MM/dd) that end no fiscal week of PeriodDetail
SELECT g.WeekEndingDate FROM JSON_TABLE(CONCAT('["', REPLACE(weekEndingDates, delimiter, '","'), '"]'), '$[*]' COLUMNS (WeekEndingDate VARCHAR(20) PATH '$')) g
WHERE g.WeekEndingDate <> '' AND NOT EXISTS (SELECT 1 FROM PeriodDetail p WHERE DATE(p.iPeriodEnd_dt) = STR_TO_DATE(g.WeekEndingDate, '%Y/%m/%d'));
