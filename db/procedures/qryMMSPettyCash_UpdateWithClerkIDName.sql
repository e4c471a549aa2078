CREATE PROCEDURE qryMMSPettyCash_UpdateWithClerkIDName(IN transactionpettyCashId BIGINT, IN glAccountNumber VARCHAR(50), IN transactiondate DATETIME, IN invoiceNumber VARCHAR(50),
  IN totalAmount DECIMAL(19,4), IN taxable BOOLEAN, IN gst DECIMAL(19,4), IN comments VARCHAR(500), IN clerkIDName VARCHAR(100), IN clerkID BIGINT, IN pettyCashTypeID INT, IN shiftNumber INT,
  IN businessDay DATETIME, IN transactioncashDepositId BIGINT)
UPDATE TransactionPettyCash p SET p.GLAccountNumber = glAccountNumber, p.Transactiondate = transactiondate, p.InvoiceNumber = invoiceNumber, p.TotalAmount = totalAmount, p.Taxable = taxable,
  p.GST = gst, p.Comments = comments, p.ClerkIDName = clerkIDName, p.ClerkID = clerkID, p.PettyCashTypeID = pettyCashTypeID, p.ShiftNumber = shiftNumber, p.BusinessDay = businessDay,
  p.TransactioncashDepositId = transactioncashDepositId
WHERE p.TransactionpettyCashId = transactionpettyCashId;
