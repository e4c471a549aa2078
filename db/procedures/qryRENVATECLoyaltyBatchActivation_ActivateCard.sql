DELIMITER //
CREATE PROCEDURE qryRENVATECLoyaltyBatchActivation_ActivateCard(IN loyaltyBatchActivationID BIGINT, IN cardNumber VARCHAR(50), IN entityId BIGINT, IN tenantId INT)
BEGIN
  UPDATE RewardsCustomerCards SET RewardsCustomerCards.ActualStatus = 0, RewardsCustomerCards.ActualStatusReason = 0, RewardsCustomerCards.EntityID = entityId, RewardsCustomerCards.ActivationDate = NOW()
  WHERE RewardsCustomerCards.CardNumber = cardNumber;
  INSERT IGNORE INTO LoyaltyBatchActivationCard (LoyaltyBatchActivationID, CardNumber, EntityID, ActivatedDate) VALUES (loyaltyBatchActivationID, cardNumber, entityId, NOW());
END//
DELIMITER ;
