DELIMITER //
CREATE PROCEDURE qryMMSVendor_SaveFromImport(IN vendorCode VARCHAR(50), IN vendorName VARCHAR(100), IN phoneNumber VARCHAR(50), IN faxNumber VARCHAR(50), IN contactName VARCHAR(100),
  IN ordersEmail VARCHAR(200), IN relationship VARCHAR(50), IN vendorType VARCHAR(50), IN rating VARCHAR(50), IN vendorNumber VARCHAR(50))
BEGIN
  -- The vendor with the code takes the import's fields; a code not yet known is a new vendor.
  UPDATE Vendor v SET v.VendorName = vendorName, v.PhoneNumber = phoneNumber, v.FaxNumber = faxNumber, v.ContactName = contactName, v.OrdersEmail = ordersEmail,
    v.Relationship = relationship, v.VendorType = vendorType, v.Rating = rating, v.VendorNumber = vendorNumber
  WHERE v.VendorCode = vendorCode;
  INSERT INTO Vendor (VendorCode, VendorName, PhoneNumber, FaxNumber, ContactName, OrdersEmail, Relationship, VendorType, Rating, VendorNumber)
  SELECT vendorCode, vendorName, phoneNumber, faxNumber, contactName, ordersEmail, relationship, vendorType, rating, vendorNumber FROM DUAL
  WHERE NOT EXISTS (SELECT 1 FROM Vendor v WHERE v.VendorCode = vendorCode);
END//
DELIMITER ;
