DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemDiscountTypeMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN discountTypeID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemDiscountTypeMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.DiscountTypeID = discountTypeID) THEN
    UPDATE EntityAccSystemDiscountTypeMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.DiscountTypeID = discountTypeID;
  ELSE
    INSERT INTO EntityAccSystemDiscountTypeMapping (ExportEntityID, AccSystemID, DiscountTypeID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, discountTypeID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
