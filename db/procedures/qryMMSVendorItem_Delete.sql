CREATE PROCEDURE qryMMSVendorItem_Delete(IN vendorItemID BIGINT)
DELETE FROM VendorItem WHERE VendorItem.VendorItemID = vendorItemID;
