CREATE PROCEDURE qryMMSTransactionBudgetDetail_Update(IN transactionBudgetDetailID BIGINT, IN adjust DECIMAL(19,4), IN budget DECIMAL(19,4), IN forecast DECIMAL(19,4), IN comment VARCHAR(1000), IN quantity DECIMAL(19,4), IN forecastQty DECIMAL(19,4))
  UPDATE TransactionBudgetDetail d SET d.Adjust = adjust, d.Budget = budget, d.Forecast = forecast, d.Comment = comment, d.Quantity = quantity, d.ForecastQty = forecastQty
  WHERE d.TransactionBudgetDetailID = transactionBudgetDetailID;
