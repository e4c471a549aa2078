-- an imported day's budget, added or replaced, in the fiscal period that holds the day
CREATE PROCEDURE qryMMSTransactionBudgetDetail_InsertDetailBudgetRecordFromImportedRecord(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN budgetDate DATETIME,
  IN budgetStatus INT, IN budgetType INT, IN budget DECIMAL(19,4), IN forecast DECIMAL(19,4), IN quantity DECIMAL(19,4), IN forecastQty DECIMAL(19,4))
  INSERT INTO TransactionBudgetDetail (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, BudgetDate, BudgetStatus, BudgetType, Budget, Forecast, Quantity, ForecastQty)
  SELECT entityID, entityTypeID, ownerEntityID, p.sFiscalyear, p.iPeriodBegin_dt, p.iPeriodEnd_dt, p.PeriodNo, budgetDate, budgetStatus, budgetType, budget, forecast, quantity, forecastQty
  FROM (SELECT 1) one LEFT JOIN PeriodDetail p ON budgetDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
  ON DUPLICATE KEY UPDATE EntityTypeID = entityTypeID, OwnerEntityID = ownerEntityID, FiscalYear = VALUES(FiscalYear), StartDate = VALUES(StartDate), EndDate = VALUES(EndDate),
    PeriodNo = VALUES(PeriodNo), BudgetStatus = budgetStatus, Budget = budget, Forecast = forecast, Quantity = quantity, ForecastQty = forecastQty;
