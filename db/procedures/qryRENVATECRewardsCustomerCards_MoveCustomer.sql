DELIMITER //
CREATE PROCEDURE qryRENVATECRewardsCustomerCards_MoveCustomer(IN newCustomerInformationId BIGINT, IN oldCustomerInformationId BIGINT, IN cardNumber VARCHAR(50), IN activationDate DATETIME, IN newLoyaltySchemeId INT)
BEGIN
  UPDATE RewardsCustomerCards SET RewardsCustomerCards.CustomerInformationID = newCustomerInformationId, RewardsCustomerCards.NewLoyaltySchemeID = newLoyaltySchemeId, RewardsCustomerCards.ActivationDate = activationDate
  WHERE RewardsCustomerCards.CardNumber = cardNumber AND RewardsCustomerCards.CustomerInformationID = oldCustomerInformationId;
  INSERT INTO LoyaltySchemeCustomer (CustomerInformationID, LoyaltySchemeID, StartDate) VALUES (newCustomerInformationId, newLoyaltySchemeId, activationDate)
  ON DUPLICATE KEY UPDATE LoyaltySchemeID = VALUES(LoyaltySchemeID), StartDate = VALUES(StartDate);
END//
DELIMITER ;
