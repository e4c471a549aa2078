DELIMITER //
CREATE PROCEDURE qryMMSInvoiceReconciliationStatus_Insert(IN iTransaction_num BIGINT, IN invoiceReconciliationID BIGINT, IN status INT, IN matchDate DATETIME, IN paymentApprovalDate DATETIME, INOUT invoiceReconciliationStatusID BIGINT)
BEGIN
  INSERT INTO InvoiceReconciliationStatus (iTransaction_num, InvoiceReconciliationID, Status, MatchDate, PaymentApprovalDate) VALUES (iTransaction_num, invoiceReconciliationID, status, matchDate, paymentApprovalDate);
  SET invoiceReconciliationStatusID = LAST_INSERT_ID();
END//
DELIMITER ;
