CREATE PROCEDURE RewardCard_SetGoldCardNumber(IN webOrderID VARCHAR(50), IN cardNumber VARCHAR(50))
UPDATE WebOrder SET WebOrder.GoldCardNumber = cardNumber WHERE WebOrder.WebOrderID = webOrderID;
