CREATE PROCEDURE qryMMSVendor_GetSplits(IN entityID BIGINT)
-- How the store's ordering splits across the vendors serving it: each vendor with the number of its store items there
SELECT v.VendorID, v.VendorName, ve.Status, ve.OrderItemCode, COUNT(vei.VendorEntityItemID) AS ItemCount
FROM VendorEntity ve JOIN Vendor v ON v.VendorID = ve.VendorID
LEFT JOIN VendorEntityItem vei ON vei.VendorID = ve.VendorID AND vei.EntityID = ve.EntityID
WHERE ve.EntityID = entityID GROUP BY v.VendorID, v.VendorName, ve.Status, ve.OrderItemCode ORDER BY v.VendorName, v.VendorID;
