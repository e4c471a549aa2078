CREATE PROCEDURE qryRENVATECTransactionSales_UpdateTotals(IN entityId INT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT)
-- the week's sales general row carries the total of its category sales
UPDATE TransactionSalesGeneral g
SET g.PeriodNo = periodNo,
    g.Sales_Incl_GST = (SELECT IFNULL(SUM(s.Sales_Incl_GST), 0) FROM TransactionSales s WHERE s.EntityID = entityId AND s.FiscalYear = fiscalYear AND s.StartDate = startDate AND s.EndDate = endDate),
    g.Sales_Excl_GST = (SELECT IFNULL(SUM(s.Sales_Excl_GST), 0) FROM TransactionSales s WHERE s.EntityID = entityId AND s.FiscalYear = fiscalYear AND s.StartDate = startDate AND s.EndDate = endDate)
WHERE g.EntityID = entityId AND g.FiscalYear = fiscalYear AND g.StartDate = startDate AND g.EndDate = endDate;
