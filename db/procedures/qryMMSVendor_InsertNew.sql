DELIMITER //
CREATE PROCEDURE qryMMSVendor_InsertNew(IN vendorName VARCHAR(100), IN contactName VARCHAR(100), IN contactPhone VARCHAR(50), IN localVendor BOOLEAN, IN localDateTime DATETIME, OUT vendorID BIGINT)
BEGIN
  INSERT INTO Vendor (VendorName, ContactName, PhoneNumber, LocalVendor, CreatedDate) VALUES (vendorName, contactName, contactPhone, COALESCE(localVendor, 0), localDateTime);
  SET vendorID = LAST_INSERT_ID();
END//
DELIMITER ;
