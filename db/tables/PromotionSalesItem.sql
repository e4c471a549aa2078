CREATE TABLE PromotionSalesItem (
  PromotionID BIGINT NOT NULL,
  SalesItemID BIGINT NOT NULL,
  PRIMARY KEY (PromotionID, SalesItemID)
);
