DROP PROCEDURE IF EXISTS qryRENVATECTransactionCustomerPayment_Insert;
DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionCustomerPayment_Insert(IN transactionDate DATETIME, IN totalAmount DECIMAL(19,4), IN customerInformationID BIGINT, IN entityID BIGINT, IN registerNumber INT, IN clerkIDName VARCHAR(200))
BEGIN
  INSERT INTO TransactionCustomerPayment (TransactionDate, TotalAmount, CustomerInformationID, EntityID, RegisterNumber, ClerkIDName)
  VALUES (transactionDate, totalAmount, customerInformationID, entityID, registerNumber, clerkIDName);
END//
DELIMITER ;
