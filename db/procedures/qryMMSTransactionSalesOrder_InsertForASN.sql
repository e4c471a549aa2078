DELIMITER //
CREATE PROCEDURE qryMMSTransactionSalesOrder_InsertForASN(IN entityID BIGINT, IN supplierID BIGINT, IN supplierName VARCHAR(100), IN value4 VARCHAR(50), IN customisationFlag TINYINT UNSIGNED,
  IN orderClassID INT, IN blanketOrderNo VARCHAR(50), IN createdBy VARCHAR(100), IN deliveryDate DATETIME, OUT sID BIGINT)
BEGIN
  -- An unprocessed order for an advance shipping notice, required on the delivery date; value4 is its invoice number (your reference), as in qryMMSTransactionSalesOrder_InsertNew
  INSERT INTO TransactionSalesOrder (EntityID, VendorID, VendorName, sYourReference, CustomisationFlag, OrderClassID, BlanketOrderNo, CreatedBy, iRequired_dt, sStatus, iEntry_dt)
  VALUES (entityID, supplierID, supplierName, value4, COALESCE(customisationFlag, 0), orderClassID, blanketOrderNo, createdBy, deliveryDate, 'Unprocessed', NOW());
  SET sID = LAST_INSERT_ID();
END//
DELIMITER ;
