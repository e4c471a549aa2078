DELIMITER //
CREATE PROCEDURE qryMMSInvoiceReconciliationDetail_Insert(IN invoiceReconciliationID BIGINT, IN quantity DECIMAL(18,4), IN unitPrice DECIMAL(19,4), IN productID BIGINT, IN itemID BIGINT, IN vendorItemCode VARCHAR(50),
  IN taxTypeCode VARCHAR(20), IN taxAmount DECIMAL(19,4), IN taxRate DECIMAL(9,4), IN description VARCHAR(255), INOUT invoiceReconciliationDetailID BIGINT)
BEGIN
  INSERT INTO InvoiceReconciliationDetail (InvoiceReconciliationID, Quantity, UnitPrice, ProductID, ItemID, VendorItemCode, TaxTypeCode, TaxAmount, TaxRate, Description)
  VALUES (invoiceReconciliationID, COALESCE(quantity, 0), COALESCE(unitPrice, 0), productID, itemID, vendorItemCode, taxTypeCode, COALESCE(taxAmount, 0), COALESCE(taxRate, 0), description);
  SET invoiceReconciliationDetailID = LAST_INSERT_ID();
END//
DELIMITER ;
