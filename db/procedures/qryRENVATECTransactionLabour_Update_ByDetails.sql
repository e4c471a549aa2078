DROP PROCEDURE IF EXISTS qryRENVATECTransactionLabour_Update_ByDetails;
CREATE PROCEDURE qryRENVATECTransactionLabour_Update_ByDetails(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT, IN employeeID BIGINT, IN labourTypeID BIGINT)
-- the employee's labour summary of the type for the fiscal period, summed again from its detail rows
INSERT INTO TransactionLabour (EntityID, FiscalYear, PeriodNo, EmployeeID, LabourTypeID, Hours, Cost)
SELECT entityID, fiscalYear, periodNo, employeeID, labourTypeID, IFNULL(SUM(t.Hours), 0), IFNULL(SUM(t.Cost), 0)
FROM PeriodDetail p LEFT JOIN TransactionLabourDetail t ON t.EntityID = entityID AND t.EmployeeID = employeeID AND t.LabourTypeID = labourTypeID
  AND t.BusinessDay >= p.iPeriodBegin_dt AND t.BusinessDay < p.iPeriodEnd_dt + INTERVAL 1 DAY
WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
GROUP BY p.PeriodDetailID
ON DUPLICATE KEY UPDATE Hours = VALUES(Hours), Cost = VALUES(Cost);
