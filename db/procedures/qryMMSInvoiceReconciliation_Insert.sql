DELIMITER //
CREATE PROCEDURE qryMMSInvoiceReconciliation_Insert(IN invoiceDate DATETIME, IN orderNumber VARCHAR(50), IN consolidatedInvoiceNumber VARCHAR(50), IN invoiceNumber VARCHAR(50), IN vendorCode VARCHAR(50), IN vendorID BIGINT, IN entityID BIGINT, IN storeNumber VARCHAR(20),
  IN totalAmountNet DECIMAL(19,4), IN totalAmountTax DECIMAL(19,4), IN totalAmountGross DECIMAL(19,4), IN isMatched INT, IN invoiceComments VARCHAR(1000), IN dueDate DATETIME, IN isExternal BOOLEAN, IN createDate DATETIME,
  IN accountsLinkID BIGINT, IN expectedAmountGross DECIMAL(19,4), IN expectedAmountTax DECIMAL(19,4), INOUT invoiceReconciliationID BIGINT)
BEGIN
  INSERT INTO InvoiceReconciliation (InvoiceDate, OrderNumber, ConsolidatedInvoiceNumber, InvoiceNumber, VendorCode, VendorID, EntityID, StoreNumber, TotalAmountNet, TotalAmountTax, TotalAmountGross,
    IsMatched, InvoiceComments, DueDate, IsExternal, CreateDate, AccountsLinkID, ExpectedAmountGross, ExpectedAmountTax)
  VALUES (invoiceDate, orderNumber, consolidatedInvoiceNumber, invoiceNumber, vendorCode, vendorID, entityID, storeNumber, COALESCE(totalAmountNet, 0), COALESCE(totalAmountTax, 0), COALESCE(totalAmountGross, 0),
    COALESCE(isMatched, 0), invoiceComments, dueDate, COALESCE(isExternal, 0), COALESCE(createDate, NOW()), accountsLinkID, COALESCE(expectedAmountGross, 0), COALESCE(expectedAmountTax, 0));
  SET invoiceReconciliationID = LAST_INSERT_ID();
END//
DELIMITER ;
