CREATE PROCEDURE qryMMSTransactionBAS_Insert(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN totalSalesInclGST DOUBLE, IN gSTFreeSales DOUBLE, IN taxableSalesInclGST DOUBLE)
INSERT INTO TransactionBAS (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, TotalSalesInclGST, GSTFreeSales, TaxableSalesInclGST)
VALUES (entityID, entityTypeID, ownerEntityID, fiscalYear, startDate, endDate, periodNo, totalSalesInclGST, gSTFreeSales, taxableSalesInclGST);
