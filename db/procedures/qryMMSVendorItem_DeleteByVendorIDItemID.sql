CREATE PROCEDURE qryMMSVendorItem_DeleteByVendorIDItemID(IN vendorID BIGINT, IN itemID BIGINT)
DELETE FROM VendorItem WHERE VendorItem.VendorID = vendorID AND VendorItem.ItemID = itemID;
