CREATE PROCEDURE qryMMSTransactionEntityPaymentSummary_ListByEntityIDPeriod(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT p.AccountsLinkID, p.BankAccount, p.BSBNumber, p.BankAccountNumber, p.FeeTotal, p.InvoiceTotal, p.TotalDue, p.PayAmount
FROM TransactionEntityPaymentSummary p WHERE p.EntityID = entityId AND p.StartDate >= startDate AND p.EndDate <= endDate ORDER BY p.TransactionEntityPaymentSummaryID;
