-- the store's budget days of the type in the range, each with the bounds of its period
CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetPeriodBudgetList_ByDateOnPeriodAndType(IN entityId BIGINT, IN lBudgetType VARCHAR(20), IN startDate DATETIME, IN endDate DATETIME)
  SELECT d.TransactionBudgetDetailID, d.BudgetDate, d.Budget, p.iPeriodBegin_dt AS StartDate, p.iPeriodEnd_dt AS EndDate
  FROM TransactionBudgetDetail d JOIN PeriodDetail p ON d.BudgetDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
  WHERE d.EntityID = entityId AND d.BudgetType = IF(lBudgetType = 'Cost', 1, 0) AND d.BudgetDate BETWEEN startDate AND endDate ORDER BY d.BudgetDate;
