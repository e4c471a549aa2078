CREATE PROCEDURE qryRENVATECEntityRemittance_InsertUpdate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN feesAuthorised BOOLEAN, IN invoicesAuthorised BOOLEAN, IN paymentAuthorised BOOLEAN,
  IN feeTotal DECIMAL(19,4), IN invoiceTotal DECIMAL(19,4), IN totalDue DECIMAL(19,4), IN paymentAmount DECIMAL(19,4))
INSERT INTO EntityRemittance (EntityID, StartDate, EndDate, FeesAuthorised, InvoicesAuthorised, PaymentAuthorised, FeeTotal, InvoiceTotal, TotalDue, PaymentAmount)
VALUES (entityID, startDate, endDate, feesAuthorised, invoicesAuthorised, paymentAuthorised, feeTotal, invoiceTotal, totalDue, paymentAmount)
ON DUPLICATE KEY UPDATE FeesAuthorised = VALUES(FeesAuthorised), InvoicesAuthorised = VALUES(InvoicesAuthorised), PaymentAuthorised = VALUES(PaymentAuthorised), FeeTotal = VALUES(FeeTotal),
  InvoiceTotal = VALUES(InvoiceTotal), TotalDue = VALUES(TotalDue), PaymentAmount = VALUES(PaymentAmount);
