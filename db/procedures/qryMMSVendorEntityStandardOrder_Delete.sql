DELIMITER //
CREATE PROCEDURE qryMMSVendorEntityStandardOrder_Delete(IN vendorEntityStandardOrderID BIGINT)
BEGIN
  DELETE FROM VendorEntityStandardOrderDetail WHERE VendorEntityStandardOrderDetail.VendorEntityStandardOrderID = vendorEntityStandardOrderID;
  DELETE FROM VendorEntityStandardOrder WHERE VendorEntityStandardOrder.VendorEntityStandardOrderID = vendorEntityStandardOrderID;
END//
DELIMITER ;
