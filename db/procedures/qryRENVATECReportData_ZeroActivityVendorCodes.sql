CREATE PROCEDURE qryRENVATECReportData_ZeroActivityVendorCodes(IN startDate DATETIME)
-- vendor codes whose item no store has bought since startDate
SELECT v.VendorID, v.VendorCode, v.VendorDescription, v.ItemID, i.ItemCode, i.Description
FROM VendorItem v LEFT JOIN Item i ON i.ItemID = v.ItemID
WHERE NOT EXISTS (SELECT 1 FROM InventoryTransaction t WHERE t.ItemID = v.ItemID AND t.TransactionType = 'Purchase' AND t.TransactionTime >= startDate)
ORDER BY v.VendorID, v.VendorCode;
