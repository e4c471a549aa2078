CREATE PROCEDURE qryMMSInvoiceReconciliationStatus_SelectByTranactionNo(IN iTransaction_num BIGINT)
SELECT s.InvoiceReconciliationStatusID, CAST(s.iTransaction_num AS CHAR) AS iTransaction_num, s.InvoiceReconciliationID, s.Status, s.MatchDate, s.PaymentApprovalDate
FROM InvoiceReconciliationStatus s WHERE s.iTransaction_num = iTransaction_num ORDER BY s.InvoiceReconciliationStatusID;
