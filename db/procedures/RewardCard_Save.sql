CREATE PROCEDURE RewardCard_Save(IN CustomerInformationID BIGINT, IN CardNumber VARCHAR(50), IN PINCode VARCHAR(20), IN ActualStatus INT, IN ActualStatusReason INT, IN Comment VARCHAR(1000), IN DateExpires DATETIME, IN EntityID BIGINT, IN DateIssued DATETIME, IN CurrencyID BIGINT, IN NewLoyaltySchemeID BIGINT)
INSERT INTO RewardsCustomerCards (CustomerInformationID, CardNumber, PINCode, ActualStatus, ActualStatusReason, Comment, DateExpires, EntityID, DateIssued, CurrencyID, NewLoyaltySchemeID)
VALUES (CustomerInformationID, CardNumber, PINCode, ActualStatus, ActualStatusReason, Comment, DateExpires, EntityID, DateIssued, CurrencyID, NewLoyaltySchemeID)
ON DUPLICATE KEY UPDATE RewardsCustomerCards.CustomerInformationID = CustomerInformationID, RewardsCustomerCards.PINCode = PINCode, RewardsCustomerCards.ActualStatus = ActualStatus,
  RewardsCustomerCards.ActualStatusReason = ActualStatusReason, RewardsCustomerCards.Comment = Comment, RewardsCustomerCards.DateExpires = DateExpires, RewardsCustomerCards.EntityID = EntityID,
  RewardsCustomerCards.DateIssued = DateIssued, RewardsCustomerCards.CurrencyID = CurrencyID, RewardsCustomerCards.NewLoyaltySchemeID = NewLoyaltySchemeID;
