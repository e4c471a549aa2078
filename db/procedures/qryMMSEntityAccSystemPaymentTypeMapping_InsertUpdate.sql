DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemPaymentTypeMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN paymentTypeID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemPaymentTypeMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.PaymentTypeID = paymentTypeID) THEN
    UPDATE EntityAccSystemPaymentTypeMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.PaymentTypeID = paymentTypeID;
  ELSE
    INSERT INTO EntityAccSystemPaymentTypeMapping (ExportEntityID, AccSystemID, PaymentTypeID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, paymentTypeID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
