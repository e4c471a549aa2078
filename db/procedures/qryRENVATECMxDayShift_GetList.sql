CREATE PROCEDURE qryRENVATECMxDayShift_GetList(IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT s.MXDayShiftID, s.MXDayID, s.ShiftType, s.ShiftNumber, s.ShiftOpen, s.ShiftClose, s.Title, s.Description, s.ExportComplete, s.AccountsExportComplete, s.Source, s.AuthorisedBy, s.RegisterID, s.ClerkID, s.ClerkName, d.CalendarDay
FROM MXDayShift s JOIN MXDay d ON d.MXDayID = s.MXDayID JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
WHERE d.EntityID = entityId AND d.CalendarDay BETWEEN DATE(p.iPeriodBegin_dt) AND DATE(p.iPeriodEnd_dt) ORDER BY s.ShiftOpen;
