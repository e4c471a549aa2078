CREATE PROCEDURE qryMMSBankingPettyCashRecon_InsertReconPettyCash(IN entityID BIGINT, IN transactionDate DATETIME, IN bankingCloseID BIGINT, IN reconGLAccountNumber VARCHAR(50),
  IN reconInvoiceNumber VARCHAR(50), IN reconRegisterId BIGINT, IN reconClerkIDName VARCHAR(100), IN reconComments VARCHAR(500), IN amountDeposit DECIMAL(19,4), IN taxable BOOLEAN, IN gst DECIMAL(19,4))
INSERT INTO BankingPettyCashRecon (EntityID, TransactionDate, BankingCloseID, ReconGLAccountNumber, ReconInvoiceNumber, ReconRegisterId, ReconClerkIDName, ReconComments, AmountDeposit, Taxable, GST)
VALUES (entityID, transactionDate, bankingCloseID, reconGLAccountNumber, reconInvoiceNumber, reconRegisterId, reconClerkIDName, reconComments, amountDeposit, taxable, gst);
