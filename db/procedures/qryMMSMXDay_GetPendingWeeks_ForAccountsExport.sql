CREATE PROCEDURE qryMMSMXDay_GetPendingWeeks_ForAccountsExport(IN exportType INT)
-- The fiscal weeks of each entity whose trading days are all closed and not all exported for the export type.
SELECT d.EntityID, p.sFiscalyear AS sFiscalYear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, MIN(d.MXDayID) AS MXDayID
FROM MXDay d JOIN PeriodDetail p ON d.CalendarDay BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt)
WHERE d.DayType = 0
GROUP BY d.EntityID, p.sFiscalyear, p.PeriodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt
HAVING MAX(d.DayClose) < UTC_TIMESTAMP() AND MIN(d.AccountsExport & exportType) = 0
ORDER BY d.EntityID, p.iPeriodBegin_dt;
