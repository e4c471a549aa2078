DELIMITER //
CREATE PROCEDURE qryRENVATECBlanketOrder_Insert(IN entityID BIGINT, IN vendorID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN amount DECIMAL(19,4), IN externalNo VARCHAR(50), IN blanketOrderID BIGINT)
BEGIN
  -- A new blanket order when its id is not yet stored, else the stored one is updated.
  IF EXISTS (SELECT 1 FROM BlanketOrder b WHERE b.BlanketOrderID = blanketOrderID) THEN
    UPDATE BlanketOrder b SET b.EntityID = entityID, b.VendorID = vendorID, b.StartDate = startDate, b.EndDate = endDate, b.Amount = amount, b.ExternalNo = externalNo
    WHERE b.BlanketOrderID = blanketOrderID;
  ELSE
    INSERT INTO BlanketOrder (EntityID, VendorID, StartDate, EndDate, Amount, ExternalNo) VALUES (entityID, vendorID, startDate, endDate, amount, externalNo);
  END IF;
END//
DELIMITER ;
