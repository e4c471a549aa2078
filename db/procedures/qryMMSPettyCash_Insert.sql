DELIMITER //
CREATE PROCEDURE qryMMSPettyCash_Insert(IN entityId BIGINT, IN entityTypeId BIGINT, IN ownerEntityId BIGINT, IN fiscalYear INT, IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT,
  IN transactioncashDepositId BIGINT, IN supplier VARCHAR(100), IN gst DECIMAL(19,4), IN totalAmount DECIMAL(19,4), IN comments VARCHAR(500), IN glAccountNumber VARCHAR(50),
  IN transactiondate DATETIME, IN invoiceNumber VARCHAR(50), IN linkType INT, IN linkId BIGINT, IN taxable BOOLEAN, IN registerId BIGINT, IN clerkIDName VARCHAR(100), IN clerkID BIGINT,
  IN pettyCashTypeID INT, IN pettyCashSubTypeID BIGINT, IN shiftNumber INT, IN businessDay DATETIME, OUT transactionpettyCashId BIGINT)
BEGIN
  INSERT INTO TransactionPettyCash (EntityId, EntityTypeId, OwnerEntityId, FiscalYear, StartDate, EndDate, PeriodNo, TransactioncashDepositId, Supplier, GST, TotalAmount, Comments,
    GLAccountNumber, Transactiondate, InvoiceNumber, LinkType, LinkId, Taxable, RegisterId, ClerkIDName, ClerkID, PettyCashTypeID, PettyCashSubTypeID, ShiftNumber, BusinessDay)
  VALUES (entityId, entityTypeId, ownerEntityId, fiscalYear, startDate, endDate, periodNo, transactioncashDepositId, supplier, gst, totalAmount, comments,
    glAccountNumber, transactiondate, invoiceNumber, linkType, linkId, taxable, registerId, clerkIDName, clerkID, pettyCashTypeID, pettyCashSubTypeID, shiftNumber, businessDay);
  SET transactionpettyCashId = LAST_INSERT_ID();
END//
DELIMITER ;
