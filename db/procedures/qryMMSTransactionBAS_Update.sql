CREATE PROCEDURE qryMMSTransactionBAS_Update(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN totalSalesInclGST DOUBLE, IN gSTFreeSales DOUBLE, IN taxableSalesInclGST DOUBLE)
UPDATE TransactionBAS b SET b.TotalSalesInclGST = totalSalesInclGST, b.GSTFreeSales = gSTFreeSales, b.TaxableSalesInclGST = taxableSalesInclGST
WHERE b.EntityID = entityID AND b.FiscalYear = fiscalYear AND b.StartDate = startDate AND b.EndDate = endDate;
