CREATE PROCEDURE qryRENVATECTransactionStatus_GetTransactionByWeek(IN entityID BIGINT, IN fiscalYear INT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.TransactionStatusID, t.EntityID, t.EntityTypeID, t.OwnerEntityID, t.FiscalYear, t.StartDate, t.EndDate, t.PeriodNo, t.SalesSummaryStatus FROM TransactionStatus t
WHERE t.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.StartDate = startDate AND t.EndDate = endDate
ORDER BY t.TransactionStatusID;
