CREATE PROCEDURE RewardCard_GetGoldCardCurrencyID(IN webOrderID VARCHAR(50))
SELECT WebOrder.CurrencyID FROM WebOrder WHERE WebOrder.WebOrderID = webOrderID;
