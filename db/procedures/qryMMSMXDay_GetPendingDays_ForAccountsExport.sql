CREATE PROCEDURE qryMMSMXDay_GetPendingDays_ForAccountsExport()
-- Closed trading days whose daily sales (bit 1) are not exported yet.
SELECT d.MXDayID, d.EntityID, d.CalendarDay, d.DayOpen, d.DayClose, d.Title, d.DayType, d.Status FROM MXDay d WHERE d.DayType = 0 AND d.DayClose < UTC_TIMESTAMP() AND (d.AccountsExport & 1) = 0 ORDER BY d.EntityID, d.DayOpen;
