CREATE PROCEDURE qryRENVATECEntityRemittance_GetByEntityIDListAndPeriod(IN entityIds VARCHAR(4000), IN startDate DATETIME, IN endDate DATETIME, IN fiscalYear VARCHAR(10))
SELECT r.*, p.sFiscalyear AS FiscalYear FROM EntityRemittance r JOIN PeriodDetail p ON r.StartDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
WHERE FIND_IN_SET(r.EntityID, REPLACE(entityIds, ' ', '')) > 0 AND r.StartDate = startDate AND r.EndDate = endDate AND p.sFiscalyear = fiscalYear ORDER BY r.EntityID;
