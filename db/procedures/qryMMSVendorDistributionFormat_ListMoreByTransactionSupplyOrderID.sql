CREATE PROCEDURE qryMMSVendorDistributionFormat_ListMoreByTransactionSupplyOrderID(IN transactionSupplyOrderID BIGINT)
-- The active formats of the active distribution methods of the order's vendor, phase by phase, with the method's details.
SELECT f.VendorDistributionFormatID, f.VendorDistributionMethodID, f.Phase, f.Name, f.XSLTString, f.Active, m.VendorID, m.VendorDistributionType, m.Address, m.LoginUsername, m.LoginPassword, m.FileName, m.Port
FROM TransactionSupplyOrder o JOIN VendorDistributionMethod m ON m.VendorID = o.sVendor_cd AND m.Active
JOIN VendorDistributionFormat f ON f.VendorDistributionMethodID = m.VendorDistributionMethodID AND f.Active
WHERE o.iTransaction_num = transactionSupplyOrderID ORDER BY m.VendorDistributionMethodID, f.Phase, f.VendorDistributionFormatID;
