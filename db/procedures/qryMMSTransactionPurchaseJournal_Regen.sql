DELIMITER //
CREATE PROCEDURE qryMMSTransactionPurchaseJournal_Regen(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT, IN invoiceDateStart DATETIME, IN invoiceDateEnd DATETIME)
BEGIN
  DELETE FROM TransactionPurchaseJournal WHERE TransactionPurchaseJournal.EntityID = entityID AND InvoiceDate >= invoiceDateStart AND InvoiceDate < DATE_ADD(DATE(invoiceDateEnd), INTERVAL 1 DAY);
  INSERT INTO TransactionPurchaseJournal (EntityID, FiscalYear, PeriodNo, StartDate, EndDate, TransactionSupplyOrderID, VendorCode, InvoiceNumber, InvoiceDate)
  SELECT o.EntityID, fiscalYear, periodNo, startDate, endDate, o.iTransaction_num, o.sVendor_cd, o.InvoiceNumber, o.ReceiveDate
  FROM TransactionSupplyOrder o
  WHERE o.EntityID = entityID AND o.sStatus = 'Received' AND o.ReceiveDate >= invoiceDateStart AND o.ReceiveDate < DATE_ADD(DATE(invoiceDateEnd), INTERVAL 1 DAY)
  ORDER BY o.ReceiveDate, o.iTransaction_num;
END//
DELIMITER ;
