-- the store's supply orders received in the dates, with their invoice and the value received
CREATE PROCEDURE qryMMSReportData_Inventory_InvoiceReceipt(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT o.iTransaction_num, o.sVendor_cd, o.InvoiceNumber, o.iApply_dt, o.InvoiceAmount, o.InvoiceTaxAmount, SUM(d.mExtended_amt) AS ReceivedAmount
FROM TransactionSupplyOrder o LEFT JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
WHERE o.EntityID = entityID AND o.sStatus = 'Received' AND o.iApply_dt >= startDate AND o.iApply_dt < endDate + INTERVAL 1 DAY
GROUP BY o.iTransaction_num, o.sVendor_cd, o.InvoiceNumber, o.iApply_dt, o.InvoiceAmount, o.InvoiceTaxAmount ORDER BY o.iApply_dt, o.iTransaction_num;
