DELIMITER //
CREATE PROCEDURE CFAOnAccountSalesImport_InsertOnAccountSaleWithCustomerBalanceEvents()
BEGIN
  INSERT INTO CFAOnAccountSale (EntityID, TransactionID, CustomerID, CustomerName, CashierName, Shift, BusinessDate, InvoiceNumber, SaleAmount, SalesTax, Allocated, Uncollectible, OutsideSaleType, TaxExemptSaleType)
  SELECT EntityID, TRANSACTION_ID, CUSTOMER_ID, CUSTOMER_NAME, CASHIER_NAME, SHIFT, CAST(BUSINESS_DATE AS DATETIME), INVOICE_NUM, CAST(SALE_AMT AS DECIMAL(19,4)), CAST(SALES_TAX AS DECIMAL(19,4)), ALLOCATED, UNCOLLECTIBLE, OUTSIDE_SALE_TYPE, TAXEXEMPT_SALE_TYPE
  FROM CFAOnAccountSalesImport;
  INSERT INTO CFACustomerBalanceEvent (CFAOnAccountSaleID, EntityID, CustomerID, EventDate, Amount)
  SELECT s.CFAOnAccountSaleID, s.EntityID, s.CustomerID, s.BusinessDate, s.SaleAmount + COALESCE(s.SalesTax, 0)
  FROM CFAOnAccountSale s JOIN CFAOnAccountSalesImport i ON i.EntityID = s.EntityID AND i.TRANSACTION_ID = s.TransactionID
  WHERE NOT EXISTS (SELECT 1 FROM CFACustomerBalanceEvent e WHERE e.CFAOnAccountSaleID = s.CFAOnAccountSaleID);
END//
DELIMITER ;
