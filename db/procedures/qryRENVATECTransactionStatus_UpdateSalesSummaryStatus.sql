CREATE PROCEDURE qryRENVATECTransactionStatus_UpdateSalesSummaryStatus(IN entityID BIGINT, IN fiscalYear INT, IN periodNo INT, IN salesSummaryStatus INT)
UPDATE TransactionStatus t SET t.SalesSummaryStatus = salesSummaryStatus WHERE t.EntityID = entityID AND t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo;
