CREATE PROCEDURE qryMMSEntityStatus_GetByEntityID_mxPeriod(IN entityID BIGINT)
SELECT s.sFiscalYear AS FiscalYear, s.PeriodNo, p.iPeriodBegin_dt AS StartDate, p.iPeriodEnd_dt AS EndDate
FROM EntityStatus s JOIN PeriodDetail p ON p.sFiscalyear = s.sFiscalYear AND p.PeriodNo = s.PeriodNo
WHERE s.EntityID = entityID;
