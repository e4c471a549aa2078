CREATE PROCEDURE qryMMSTransactionEntityPaymentSummary_Insert(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN AccountsLinkID BIGINT, IN BankAccount VARCHAR(100), IN BSBNumber VARCHAR(20),
  IN BankAccountNumber VARCHAR(50), IN FeeTotal DECIMAL(19,4), IN InvoiceTotal DECIMAL(19,4), IN TotalDue DECIMAL(19,4), IN PayAmount DECIMAL(19,4))
INSERT INTO TransactionEntityPaymentSummary (EntityID, StartDate, EndDate, AccountsLinkID, BankAccount, BSBNumber, BankAccountNumber, FeeTotal, InvoiceTotal, TotalDue, PayAmount)
VALUES (entityID, startDate, endDate, AccountsLinkID, BankAccount, BSBNumber, BankAccountNumber, FeeTotal, InvoiceTotal, TotalDue, PayAmount);
