CREATE PROCEDURE qryRENVATECRewardsCustomerCards_SetStatus(IN cardNumber VARCHAR(50), IN status INT, IN reason INT, IN tenantId INT, IN comment VARCHAR(1000))
UPDATE RewardsCustomerCards SET RewardsCustomerCards.ActualStatus = status, RewardsCustomerCards.ActualStatusReason = reason, RewardsCustomerCards.Comment = COALESCE(comment, RewardsCustomerCards.Comment)
WHERE RewardsCustomerCards.CardNumber = cardNumber;
