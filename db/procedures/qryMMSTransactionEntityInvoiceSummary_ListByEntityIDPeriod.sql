DELIMITER //
CREATE PROCEDURE qryMMSTransactionEntityInvoiceSummary_ListByEntityIDPeriod(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN authorised BOOLEAN)
BEGIN
  IF authorised THEN
    SELECT i.*, s.PayAmount FROM TransactionEntityInvoiceSummary s JOIN InvoiceReconciliation i ON i.InvoiceReconciliationID = s.InvoiceReconciliationID
    WHERE s.EntityID = entityID AND s.StartDate = startDate AND s.EndDate = endDate ORDER BY i.InvoiceDate, i.InvoiceNumber;
  ELSE
    SELECT i.* FROM InvoiceReconciliation i
    WHERE i.EntityID = entityID AND i.InvoiceDate >= startDate AND i.InvoiceDate < DATE(endDate) + INTERVAL 1 DAY AND i.IsMatched = 0 ORDER BY i.InvoiceDate, i.InvoiceNumber;
  END IF;
END//
DELIMITER ;
