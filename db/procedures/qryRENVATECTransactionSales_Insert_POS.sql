CREATE PROCEDURE qryRENVATECTransactionSales_Insert_POS(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN gSTRate DOUBLE)
-- a row of the week for each sales category the store does not have yet
INSERT INTO TransactionSales (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, ItemSalesCategoryID, GSTRate)
SELECT entityID, fiscalYear, startDate, endDate, periodNo, c.ItemSalesCategoryID, gSTRate FROM ItemSalesCategory c
WHERE NOT EXISTS (SELECT 1 FROM TransactionSales s WHERE s.EntityID = entityID AND s.StartDate = startDate AND s.ItemSalesCategoryID = c.ItemSalesCategoryID);
