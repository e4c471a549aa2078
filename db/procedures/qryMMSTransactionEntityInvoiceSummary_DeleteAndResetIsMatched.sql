DELIMITER //
CREATE PROCEDURE qryMMSTransactionEntityInvoiceSummary_DeleteAndResetIsMatched(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
BEGIN
  UPDATE InvoiceReconciliation i JOIN TransactionEntityInvoiceSummary s ON s.InvoiceReconciliationID = i.InvoiceReconciliationID
  SET i.IsMatched = 0 WHERE s.EntityID = entityID AND s.StartDate = startDate AND s.EndDate = endDate;
  DELETE s FROM TransactionEntityInvoiceSummary s WHERE s.EntityID = entityID AND s.StartDate = startDate AND s.EndDate = endDate;
END//
DELIMITER ;
