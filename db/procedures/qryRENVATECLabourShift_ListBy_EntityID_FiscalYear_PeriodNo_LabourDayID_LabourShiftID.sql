DROP PROCEDURE IF EXISTS qryRENVATECLabourShift_ListBy_EntityID_FiscalYear_PeriodNo_LabourDayID_LabourShiftID;
CREATE PROCEDURE qryRENVATECLabourShift_ListBy_EntityID_FiscalYear_PeriodNo_LabourDayID_LabourShiftID(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT,
  IN labourDayID BIGINT, IN labourShiftID BIGINT)
-- the labour shifts of the entity's days in the fiscal period; of one day and one shift when given
SELECT s.*, d.EntityID, d.StartTime AS DayStartTime, d.EndTime AS DayEndTime, d.LiteralTime
FROM LabourShift s JOIN LabourDay d ON d.LabourDayID = s.LabourDayID JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
WHERE d.EntityID = entityID AND d.LiteralTime >= p.iPeriodBegin_dt AND d.LiteralTime < p.iPeriodEnd_dt + INTERVAL 1 DAY
  AND (labourDayID IS NULL OR s.LabourDayID = labourDayID) AND (labourShiftID IS NULL OR s.LabourShiftID = labourShiftID)
ORDER BY s.StartTime;
