CREATE PROCEDURE qryRENVATECMxDayShiftMarkers_GetList(IN entityId BIGINT, IN periodNo INT, IN fiscalYr VARCHAR(10))
SELECT m.MXDayShiftMarkerID, m.MarkerType, m.EntityID, m.Description, m.MarkerDateTime, m.PosCalendarDay, m.Source, m.RegisterID, m.DayType
FROM MXDayShiftMarker m JOIN PeriodDetail p ON p.sFiscalyear = fiscalYr AND p.PeriodNo = periodNo
WHERE m.EntityID = entityId AND DATE(m.MarkerDateTime) BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt) ORDER BY m.MarkerDateTime;
