CREATE PROCEDURE qryMMSPromotionSalesItem_Insert(IN promotionID BIGINT, IN salesItemID BIGINT)
  INSERT INTO PromotionSalesItem (PromotionID, SalesItemID) VALUES (promotionID, salesItemID);
