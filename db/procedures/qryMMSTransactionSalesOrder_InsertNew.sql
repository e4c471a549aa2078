DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrder_InsertNew(IN entityID BIGINT, IN vendorID BIGINT, IN vendorName VARCHAR(100), IN blanketOrderNo VARCHAR(50),
  IN customisationFlag TINYINT UNSIGNED, IN orderClassID INT, IN invoiceNo VARCHAR(50), IN createdBy VARCHAR(100), OUT id BIGINT)
BEGIN
  INSERT INTO TransactionSalesOrder (EntityID, VendorID, VendorName, BlanketOrderNo, CustomisationFlag, OrderClassID, sYourReference, CreatedBy, sStatus, iEntry_dt)
  VALUES (entityID, vendorID, vendorName, blanketOrderNo, COALESCE(customisationFlag, 0), orderClassID, invoiceNo, createdBy, 'Unprocessed', NOW());
  SET id = LAST_INSERT_ID();
END//
DELIMITER ;
