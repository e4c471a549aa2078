CREATE PROCEDURE qryMMSInvoiceReconciliationStatus_Update(IN invoiceReconciliationStatusID BIGINT, IN iTransaction_num BIGINT, IN invoiceReconciliationID BIGINT, IN status INT, IN matchDate DATETIME, IN paymentApprovalDate DATETIME)
UPDATE InvoiceReconciliationStatus s SET s.iTransaction_num = iTransaction_num, s.InvoiceReconciliationID = invoiceReconciliationID, s.Status = status, s.MatchDate = matchDate, s.PaymentApprovalDate = paymentApprovalDate
WHERE s.InvoiceReconciliationStatusID = invoiceReconciliationStatusID;
