CREATE PROCEDURE qryMMSAccountingExport_Creditors(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT o.EntityID, o.sVendor_cd AS VendorCode, o.InvoiceNumber, o.ReceiveDate, o.InvoiceAmount, o.InvoiceTaxAmount
FROM TransactionSupplyOrder o
WHERE o.EntityID = entityID AND o.sStatus = 'Received' AND o.ReceiveDate >= startDate AND o.ReceiveDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
ORDER BY o.ReceiveDate, o.iTransaction_num;
