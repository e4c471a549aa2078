CREATE PROCEDURE qryMMSRewardsCustomerCards_GetByCardNumber(IN cardNumber VARCHAR(50))
SELECT * FROM RewardsCustomerCards WHERE RewardsCustomerCards.CardNumber = cardNumber;
