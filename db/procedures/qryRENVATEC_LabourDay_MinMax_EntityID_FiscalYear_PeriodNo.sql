DROP PROCEDURE IF EXISTS qryRENVATEC_LabourDay_MinMax_EntityID_FiscalYear_PeriodNo;
CREATE PROCEDURE qryRENVATEC_LabourDay_MinMax_EntityID_FiscalYear_PeriodNo(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the opening of the entity's first labour day and the close of its last in the fiscal period; the SQL date bounds when it has none
SELECT IFNULL(MIN(d.StartTime), TIMESTAMP '1753-01-01 00:00:00') AS WeekOpen, IFNULL(MAX(d.EndTime), TIMESTAMP '9999-12-31 23:59:59') AS WeekClose
FROM PeriodDetail p LEFT JOIN LabourDay d ON d.EntityID = entityID AND d.LiteralTime >= p.iPeriodBegin_dt AND d.LiteralTime < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo;
