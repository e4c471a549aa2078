DELIMITER //
-- The sales item's link to the product cost classification of that name; none when no name is given.
CREATE PROCEDURE qryMMSSalesItem_UpdateDetails(IN salesItemID BIGINT, IN productCostClassification VARCHAR(100))
BEGIN
  DELETE FROM SalesItemProductCostClassification WHERE SalesItemProductCostClassification.SalesItemID = salesItemID;
  INSERT INTO SalesItemProductCostClassification (SalesItemID, ProductCostClassificationID)
  SELECT salesItemID, p.ProductCostClassificationID FROM ProductCostClassification p WHERE p.Name = productCostClassification;
END//
DELIMITER ;
