DELIMITER //
CREATE PROCEDURE qryRENVATECLoyaltyBatchActivation_ActivateCard(IN loyaltyBatchActivationID BIGINT, IN cardNumber VARCHAR(50), IN entityId BIGINT, IN tenantId INT, IN activationDate DATETIME)
BEGIN
  UPDATE RewardsCustomerCards SET RewardsCustomerCards.ActualStatus = 0, RewardsCustomerCards.ActualStatusReason = 0, RewardsCustomerCards.EntityID = entityId, RewardsCustomerCards.ActivationDate = activationDate
  WHERE RewardsCustomerCards.CardNumber = cardNumber;
  INSERT IGNORE INTO LoyaltyBatchActivationCard (LoyaltyBatchActivationID, CardNumber, EntityID, ActivatedDate)
  SELECT loyaltyBatchActivationID, c.CardNumber, entityId, activationDate FROM RewardsCustomerCards c WHERE c.CardNumber = cardNumber;
END//
DELIMITER ;
