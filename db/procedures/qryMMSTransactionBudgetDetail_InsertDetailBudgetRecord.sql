-- the store's budget of the day and type, added or replaced
CREATE PROCEDURE qryMMSTransactionBudgetDetail_InsertDetailBudgetRecord(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear INT, IN startDate DATETIME,
  IN endDate DATETIME, IN periodNo INT, IN budgetDate DATETIME, IN budgetStatus INT, IN budgetType INT, IN adjust DECIMAL(19,4), IN budget DECIMAL(19,4), IN zero DECIMAL(19,4),
  IN comment VARCHAR(1000), IN forecast DECIMAL(19,4), IN plan DECIMAL(19,4), IN quantity DECIMAL(19,4), IN forecastQty DECIMAL(19,4))
  INSERT INTO TransactionBudgetDetail (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, BudgetDate, BudgetStatus, BudgetType, Adjust, Budget, Actual,
    Comment, Forecast, Plan, Quantity, ForecastQty)
  VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, budgetDate, budgetStatus, budgetType, adjust, budget, zero,
    comment, forecast, plan, quantity, forecastQty)
  ON DUPLICATE KEY UPDATE EntityTypeID = entityTypeID, OwnerEntityID = ownerEntityID, FiscalYear = fiscalYear, StartDate = startDate, EndDate = endDate, PeriodNo = periodNo,
    BudgetStatus = budgetStatus, Adjust = adjust, Budget = budget, Actual = zero, Comment = comment, Forecast = forecast, Plan = plan, Quantity = quantity, ForecastQty = forecastQty;
