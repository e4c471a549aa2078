CREATE PROCEDURE qryMMSPeriodCloseMXModule_GetPeriodOpenTime(IN entityID BIGINT, IN mxModuleID INT)
SELECT p.EntityID, p.MxModuleID, p.CurrentOpenDay,
  COALESCE((SELECT MIN(d.DayOpen) FROM MXDay d WHERE d.EntityID = p.EntityID AND d.CalendarDay = p.CurrentOpenDay), p.CurrentOpenDay) AS CurrentOpenTime
FROM PeriodCloseMXModule p WHERE p.EntityID = entityID AND p.MxModuleID = mxModuleID AND p.Status = 1 ORDER BY p.CurrentOpenDay DESC LIMIT 1;
