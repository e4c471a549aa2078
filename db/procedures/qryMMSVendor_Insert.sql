DELIMITER //
CREATE PROCEDURE qryMMSVendor_Insert(IN vendorName VARCHAR(100), IN currentDate DATETIME)
BEGIN
  INSERT INTO Vendor (VendorName, CreatedDate) VALUES (vendorName, currentDate);
  SELECT CAST(LAST_INSERT_ID() AS DECIMAL(18,0)) AS VendorID;
END//
DELIMITER ;
