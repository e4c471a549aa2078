CREATE PROCEDURE qryMMSVendorEntityStandardOrderDetailVendorEntityItem_ListByVendorEntityStandardOrderID(IN vendorEntityStandardOrderID BIGINT)
-- The lines with their store vendor item's code, description and purchase unit.
SELECT d.VendorEntityStandardOrderDetailID, d.VendorEntityStandardOrderID, d.VendorID, d.EntityID, d.ItemID, d.VendorEntityItemID, d.StandardOrderQty, d.SortOrder, vei.VendorCode, vei.VendorDescription, vei.PurchaseUnit, vei.PurchasePrice FROM VendorEntityStandardOrderDetail d
LEFT JOIN VendorEntityItem vei ON vei.VendorEntityItemID = d.VendorEntityItemID
WHERE d.VendorEntityStandardOrderID = vendorEntityStandardOrderID ORDER BY d.SortOrder, d.VendorEntityStandardOrderDetailID;
