DELIMITER //
CREATE PROCEDURE qryMMSRewardsCustomerCards_InsertWithCustomer(IN cardNumber VARCHAR(50), IN pinCode VARCHAR(20), IN entityId BIGINT)
BEGIN
  INSERT INTO CustomerInformation (EntityID) VALUES (entityId);
  INSERT INTO RewardsCustomerCards (CardNumber, PINCode, CustomerInformationID, EntityID, DateIssued)
  VALUES (cardNumber, pinCode, LAST_INSERT_ID(), entityId, NOW())
  ON DUPLICATE KEY UPDATE CustomerInformationID = VALUES(CustomerInformationID), PINCode = VALUES(PINCode);
  SELECT RewardsCustomerCards.CustomerInformationID FROM RewardsCustomerCards WHERE RewardsCustomerCards.CardNumber = cardNumber;
END//
DELIMITER ;
