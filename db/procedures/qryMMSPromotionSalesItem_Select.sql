CREATE PROCEDURE qryMMSPromotionSalesItem_Select(IN promotionID BIGINT)
  SELECT p.PromotionID, p.SalesItemID, s.ItemCode, s.Description
  FROM PromotionSalesItem p LEFT JOIN SalesItem s ON s.SalesItemID = p.SalesItemID
  WHERE p.PromotionID = promotionID ORDER BY s.Description, p.SalesItemID;
