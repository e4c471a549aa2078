CREATE PROCEDURE qryMMSVendorItem_UpdatePriceCodeByVendorIDItemID(IN vendorID BIGINT, IN itemID BIGINT, IN vendorPrice DECIMAL(19,4), IN vendorCode VARCHAR(50))
UPDATE VendorItem vi SET vi.VendorPrice = vendorPrice, vi.VendorCode = vendorCode WHERE vi.VendorID = vendorID AND vi.ItemID = itemID;
