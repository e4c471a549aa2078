CREATE PROCEDURE qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices(IN entityId BIGINT, IN zoneId INT, IN vendorId BIGINT, IN startDate DATETIME, IN endDate DATETIME,
  IN invoiceNum VARCHAR(50), IN consInvoiceNum VARCHAR(50), IN orderNum BIGINT, IN unapprovedForPayment INT, IN type VARCHAR(20), IN userId BIGINT)
-- The invoices of the supply orders and the credit notes against them, at the user's stores: of the store, zone, vendor and order (0: any), received (else applying, else entered)
-- between the dates, of the invoice and consolidated invoice numbers ('' or null: any), only those not approved for payment when unapprovedForPayment is 1, of the type
-- ('Invoice' or 'Credit'; else both)
SELECT x.*, v.VendorName, e.Entity AS EntityName FROM (
  SELECT 'Invoice' AS Type, o.iTransaction_num AS OrderNumber, o.InvoiceNumber, o.ConsolidatedInvoiceNumber, o.InvoiceAmount AS Amount, o.InvoiceTaxAmount AS TaxAmount,
    o.OrderNote AS Comment, o.PaymentApproval, CAST(o.sVendor_cd AS SIGNED) AS VendorID, o.EntityID, NULL AS TransactionSupplyOrderCreditNoteID,
    COALESCE(o.ReceiveDate, o.iApply_dt, o.iEntry_dt) AS InvoiceDate
  FROM TransactionSupplyOrder o WHERE o.InvoiceNumber IS NOT NULL OR o.ConsolidatedInvoiceNumber IS NOT NULL
  UNION ALL
  SELECT 'Credit', o.iTransaction_num, n.Reference, n.ConsolidatedInvoiceNumber, n.CreditAmount, n.CreditTaxAmount, n.Reason, n.PaymentApproval, CAST(o.sVendor_cd AS SIGNED), o.EntityID,
    n.TransactionSupplyOrderCreditNoteID, COALESCE(o.ReceiveDate, o.iApply_dt, o.iEntry_dt)
  FROM TransactionSupplyOrderCreditNote n JOIN TransactionSupplyOrder o ON o.iTransaction_num = n.iTransaction_num) x
JOIN EntityUser u ON u.EntityID = x.EntityID AND u.UserID = userId
LEFT JOIN Vendor v ON v.VendorID = x.VendorID
LEFT JOIN Entity e ON e.EntityID = x.EntityID
WHERE (entityId = 0 OR x.EntityID = entityId) AND (zoneId = 0 OR EXISTS (SELECT 1 FROM EntityZone z WHERE z.EntityID = x.EntityID AND z.ZoneID = zoneId))
  AND (vendorId = 0 OR x.VendorID = vendorId) AND x.InvoiceDate >= startDate AND x.InvoiceDate < DATE(endDate) + INTERVAL 1 DAY
  AND (IFNULL(invoiceNum, '') = '' OR x.InvoiceNumber = invoiceNum) AND (IFNULL(consInvoiceNum, '') = '' OR x.ConsolidatedInvoiceNumber = consInvoiceNum)
  AND (orderNum = 0 OR x.OrderNumber = orderNum) AND (unapprovedForPayment <> 1 OR x.PaymentApproval <> 1) AND (IFNULL(type, '') NOT IN ('Invoice', 'Credit') OR x.Type = type)
ORDER BY x.InvoiceDate, x.OrderNumber, x.Type DESC;
