CREATE PROCEDURE qryRENVATECTransactionHOBilling_ListByFiscalYearPeriodNo_New(IN fiscalYear VARCHAR(10), IN periodNo INT)
SELECT b.* FROM TransactionHOBilling b WHERE b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo ORDER BY b.EntityID, b.TransactionHOBillingID;
