DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemVendorMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN vendorID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemVendorMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.VendorID = vendorID) THEN
    UPDATE EntityAccSystemVendorMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.VendorID = vendorID;
  ELSE
    INSERT INTO EntityAccSystemVendorMapping (ExportEntityID, AccSystemID, VendorID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, vendorID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
