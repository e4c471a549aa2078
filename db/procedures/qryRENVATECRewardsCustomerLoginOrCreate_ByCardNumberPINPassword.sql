DELIMITER //
-- a card not seen before is issued at the store to a new customer with that password, with a nil balance on the named scheme;
-- answers the customer, then the card, when the card's PIN and its customer's password match (nothing for an unknown scheme)
CREATE PROCEDURE qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword(IN schemeName VARCHAR(100), IN cardNumber VARCHAR(50), IN pINCode VARCHAR(20),
  IN localEntityTime DATETIME, IN entityID INT, IN customerPassword VARCHAR(100))
BEGIN
  DECLARE schemeID BIGINT DEFAULT (SELECT MIN(s.RewardsSchemeID) FROM RewardsScheme s WHERE s.SchemeName = schemeName);
  DECLARE customerID BIGINT;
  IF schemeID IS NOT NULL AND NOT EXISTS (SELECT 1 FROM RewardsCustomerCards c WHERE c.CardNumber = cardNumber) THEN
    INSERT INTO CustomerInformation (EntityID, CustomerPassword) VALUES (entityID, customerPassword);
    SET customerID = LAST_INSERT_ID();
    INSERT INTO RewardsCustomerCards (CardNumber, PINCode, CustomerInformationID, EntityID, DateIssued) VALUES (cardNumber, pINCode, customerID, entityID, localEntityTime);
    INSERT INTO RewardsBalance (CustomerInformationID, RewardsSchemeID) VALUES (customerID, schemeID);
  END IF;
  SET customerID = (SELECT c.CustomerInformationID FROM RewardsCustomerCards c JOIN CustomerInformation i ON i.CustomerInformationID = c.CustomerInformationID
                    WHERE schemeID IS NOT NULL AND c.CardNumber = cardNumber AND c.PINCode <=> pINCode AND i.CustomerPassword <=> customerPassword);
  SELECT i.CustomerInformationID, i.EntityID FROM CustomerInformation i WHERE i.CustomerInformationID = customerID;
  SELECT c.CardNumber, c.PINCode, c.CustomerInformationID, c.EntityID, c.DateIssued, c.ActualStatus, c.ActualStatusReason, c.NewLoyaltySchemeID, c.ActivationDate, c.Comment,
    c.DateExpires, c.CurrencyID
  FROM RewardsCustomerCards c WHERE c.CardNumber = cardNumber AND c.CustomerInformationID = customerID;
END//
DELIMITER ;
