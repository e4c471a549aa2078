CREATE PROCEDURE qryMMSPettyCash_UpdateWithRegisterID(IN transactionpettyCashId BIGINT, IN glAccountNumber VARCHAR(50), IN transactiondate DATETIME, IN invoiceNumber VARCHAR(50), IN totalAmount DECIMAL(19,4),
  IN taxable BOOLEAN, IN gst DECIMAL(19,4), IN comments VARCHAR(500), IN registerId BIGINT, IN pettyCashTypeID INT)
UPDATE TransactionPettyCash p SET p.GLAccountNumber = glAccountNumber, p.Transactiondate = transactiondate, p.InvoiceNumber = invoiceNumber, p.TotalAmount = totalAmount, p.Taxable = taxable,
  p.GST = gst, p.Comments = comments, p.RegisterId = registerId, p.PettyCashTypeID = pettyCashTypeID
WHERE p.TransactionpettyCashId = transactionpettyCashId;
