CREATE PROCEDURE qryRENVATECTransactionSales_IncrementSales(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN itemSalesCategoryId INT, IN quantity DOUBLE, IN sales_Incl_GST DOUBLE, IN sales_Excl_GST DOUBLE)
UPDATE TransactionSales s SET s.Quantity = s.Quantity + quantity, s.Sales_Incl_GST = s.Sales_Incl_GST + sales_Incl_GST, s.Sales_Excl_GST = s.Sales_Excl_GST + sales_Excl_GST
WHERE s.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.StartDate = startDate AND s.EndDate = endDate AND s.ItemSalesCategoryID = itemSalesCategoryId;
