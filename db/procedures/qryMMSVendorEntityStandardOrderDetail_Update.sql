CREATE PROCEDURE qryMMSVendorEntityStandardOrderDetail_Update(IN vendorEntityStandardOrderDetailID BIGINT, IN newQuantity DOUBLE, IN newSortOrder INT)
UPDATE VendorEntityStandardOrderDetail d SET d.StandardOrderQty = newQuantity, d.SortOrder = newSortOrder WHERE d.VendorEntityStandardOrderDetailID = vendorEntityStandardOrderDetailID;
