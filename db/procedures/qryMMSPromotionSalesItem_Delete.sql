CREATE PROCEDURE qryMMSPromotionSalesItem_Delete(IN promotionID BIGINT, IN salesItemID BIGINT)
  DELETE p FROM PromotionSalesItem p WHERE p.PromotionID = promotionID AND p.SalesItemID = salesItemID;
