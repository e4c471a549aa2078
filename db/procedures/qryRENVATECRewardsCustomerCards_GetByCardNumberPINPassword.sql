DELIMITER //
-- the card's customer when its PIN and the customer's password match, then their balance on the named scheme
CREATE PROCEDURE qryRENVATECRewardsCustomerCards_GetByCardNumberPINPassword(IN schemeName VARCHAR(100), IN cardNumber VARCHAR(50), IN pINCode VARCHAR(20), IN customerPassword VARCHAR(100))
BEGIN
  DECLARE customerID BIGINT DEFAULT (SELECT c.CustomerInformationID FROM RewardsCustomerCards c JOIN CustomerInformation i ON i.CustomerInformationID = c.CustomerInformationID
                                     WHERE c.CardNumber = cardNumber AND c.PINCode <=> pINCode AND i.CustomerPassword <=> customerPassword);
  SELECT i.CustomerInformationID, i.EntityID FROM CustomerInformation i WHERE i.CustomerInformationID = customerID;
  SELECT b.CustomerInformationID, b.RewardsSchemeID, s.SchemeName, b.Points, b.MonetaryValue, b.TransactionCount, b.TransactionAmount, b.LastTransactionDate
  FROM RewardsBalance b JOIN RewardsScheme s ON s.RewardsSchemeID = b.RewardsSchemeID
  WHERE b.CustomerInformationID = customerID AND s.SchemeName = schemeName;
END//
DELIMITER ;
